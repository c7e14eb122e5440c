' Prints a report of attendance-bonus periods whose payment date falls within a typed date range,
' limited to the employees picked in a shared selection dialog. The selection object is filled by
' that dialog, and its dates are copied into the two masked date fields. The Imprime button stays
' enabled only while both dates are filled and at least one bonus checkbox is ticked. Printing
' builds a work table named from the clock, runs one joined query against it, writes fixed-column
' lines and then deletes the work table.
Imports SULibrary
Imports VBLibrary

Friend Class frm48Relatorio

    ''' <summary>
    ''' Selection criteria shared by the whole form: the selection dialog fills it, the print query
    ''' and its ordering read it, and Limpa resets its dates.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Set in Form_Load and cleared on the first Paint, so supLimpaForm runs once, when the form is
    ''' first drawn.
    ''' </summary>
    Dim glfIdPrimeiraVez As Boolean

    Private Function funVerificaHabilitacao() As Boolean

        ' Both date fields must be non-empty and at least one box ticked; for example, both dates
        ' filled with neither box ticked gives False.
        funVerificaHabilitacao = mskDataInicio.Text <> "" And mskDataFim.Text <> "" And (chkComPremio.Value = VBRUN.CheckBoxConstants.vbChecked Or chkSemPremio.Value = VBRUN.CheckBoxConstants.vbChecked)

    End Function

    ''' <summary>
    ''' Shows the selection dates in day/month/year form, so the fields reflect whatever the dialog
    ''' returned.
    ''' </summary>
    Private Sub subAlimentaDataFiltro()

        mskDataInicio.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)

        mskDataFim.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

    End Sub

    Private Sub subVerificaHabilitacaoImprime()

        ' Recomputed after every change that can affect it: either checkbox, the selection dialog,
        ' and Limpa.
        sbbButtonBar.ButtonEnabled("Imprime") = funVerificaHabilitacao()

    End Sub

    Private Sub chkComPremio_Click() Handles chkComPremio.Click

        Try

            Call subVerificaHabilitacaoImprime()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkSemPremio_Click() Handles chkSemPremio.Click

        Try

            Call subVerificaHabilitacaoImprime()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me)

            glfIdPrimeiraVez = True

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Paint()

        Try

            If glfIdPrimeiraVez Then

                ' Cleared before the call, so later repaints skip the clearing.
                glfIdPrimeiraVez = False

                Call supLimpaForm(Me)

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Builds and prints the report. The work table is created before the SQL, because
    ''' funSQLSelecao and the substitution step refer to it by the name in locID_WF.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim rs As DAORecordset

        Dim locID_WF As String, locLinha As String

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Dim locExibirNivel As Short

            ' Takes the larger of the two levels; for example, a totalization level of 2 and a
            ' page-break level of 3 give 3.
            locExibirNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            Dim locLenCdLotacao As Byte

            locLenCdLotacao = 0

            If locExibirNivel > 0 Then
                ' The length of the lotação code at that level becomes the prefix length used to
                ' group by lotação.
                locLenCdLotacao = CByte(VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locExibirNivel)))
            End If

            ' The work table name comes from the seconds since midnight rounded to six digits; a
            ' Timer value of 45296.7 gives "Work045297".
            locID_WF = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            Call subTabWorkFuncionarioCriacao(locID_WF, dadosSelecaoFuncionario, False, False, False)

            glbSQL = "SELECT"

            glbSQL = glbSQL & "  Es48_periodoquadrimestre.cdMatricula as cdMatricula,"
            glbSQL = glbSQL & "  Es48_periodoquadrimestre.sqContrato as sqContrato,"
            glbSQL = glbSQL & "  Pessoa.NmFuncionario as NmFuncionario, "
            glbSQL = glbSQL & "  Funcionario.dtAdmissao as dtAdmissao, "
            glbSQL = glbSQL & "  Pessoa.dtNascimento as dtNascimento, "
            glbSQL = glbSQL & "  Es48_periodoquadrimestre.NrAno as NrAno, "
            glbSQL = glbSQL & "  Es48_periodoquadrimestre.cdQuadrimestre as cdQuadrimestre, "
            glbSQL = glbSQL & "  Es48_periodoquadrimestre.dtInicioQuadrimestre as dtInicioQuadrimestre, "
            glbSQL = glbSQL & "  Es48_periodoquadrimestre.dtFimQuadrimestre as dtFimQuadrimestre, "
            glbSQL = glbSQL & "  Es48_periodoquadrimestre.dtPagamento as dtPagamento, "
            glbSQL = glbSQL & "  Es48_periodoquadrimestre.cdParcela as cdParcela "
            glbSQL = glbSQL & " FROM"
            glbSQL = glbSQL & "  Es48_periodoquadrimestre"
            glbSQL = glbSQL & "  INNER JOIN Funcionario"
            glbSQL = glbSQL & "   ON Funcionario.Cdmatricula = Es48_periodoquadrimestre.Cdmatricula"
            glbSQL = glbSQL & "      AND Funcionario.Sqcontrato = Es48_periodoquadrimestre.Sqcontrato"
            glbSQL = glbSQL & "  INNER JOIN Pessoa"
            glbSQL = glbSQL & "   ON Funcionario.Cdpessoa = Pessoa.Cdpessoa    "

            ' BETWEEN includes both end dates of the payment-date range.
            glbSQL = glbSQL & " WHERE Es48_periodoquadrimestre.dtPagamento BETWEEN " & funSQLAjustaData(mskDataInicio.FormattedText) & " and " & funSQLAjustaData(mskDataFim.FormattedText)

            ' With only one box ticked, just one condition is added: "Com" alone keeps cdParcela >
            ' 0, and "Sem" alone keeps cdParcela = 0. With both ticked, no parcel filter is
            ' applied.
            If chkSemPremio.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                glbSQL = glbSQL & " AND Es48_periodoquadrimestre.cdParcela > 0 "
            End If

            If chkComPremio.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                glbSQL = glbSQL & " AND Es48_periodoquadrimestre.cdParcela = 0 "
            End If

            ' Adds the employee-selection conditions built from dadosSelecaoFuncionario and the
            ' work table.
            glbSQL = glbSQL & funSQLSelecao(locID_WF, dadosSelecaoFuncionario)

            glbSQL = glbSQL & " order by "

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                locSQL = locSQL & "CdCargo,"
            End If

            If locExibirNivel > 0 Then
                locSQL = locSQL & "left(cdLotacao, " & locLenCdLotacao & "), "
            Else
                locSQL = locSQL & "cdLotacao, "
            End If

            ' An ordering option of "A" sorts by name; any other value sorts by registration, then
            ' contract.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " nmFuncionario "
            Else
                glbSQL = glbSQL & " CdMatricula, SqContrato "
            End If

            ' Rewrites the statement against the work table named locID_WF, so this step must come
            ' after the whole statement is assembled.
            glbSQL = subTabWorkFuncionarioSubstituicao(locID_WF, glbSQL)

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_LIST, glbPlataforma, rs)) = 0 Then

                ' With no rows, a message is shown and no report is started.
                If rs.EOF Then

                    rs.Close()

                    supSMsgBox("Não há dados a serem impressos.", 64)

                ElseIf Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & _
                                                          "@><@Relação do Prêmio Assiduidade de " & mskDataInicio.FormattedText & " até " & mskDataFim.FormattedText & _
                                                          "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                                                          "@><@Matricula Seq. Nome                            Admissão  Nascimento Ano      Quadrimestre          Pagto.   Observação@>", Nothing) Then

                    ' The report could not be initialized, so only the recordset is released.
                    rs.Close()

                Else

                    ' Stops at the end of the rows, or early when the print job is cancelled.
                    Do While Not rs.EOF

                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        ' Each line is a blank 132-character buffer that supMontaLinha fills at
                        ' fixed columns. The columns line up with the header passed to
                        ' supInicializaRelatorio.
                        locLinha = Space(132)

                        Call supMontaLinha(locLinha, VB6Methods.Format6(rs("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "d", 2)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(rs("sqContrato").Value, "@@", 0, 0), 2, "d", 12)
                        Call supMontaLinha(locLinha, rs("nmFuncionario").Value, 30, "E", 16)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(rs("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "d", 47)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(rs("dtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "d", 58)

                        Call supMontaLinha(locLinha, VB6Methods.Format6(rs("nrAno").Value, "####", 0, 0), 4, "d", 69)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(rs("dtInicioQuadrimestre").Value, "dd/mm/yyyy", 0, 0) & " - " & VB6Methods.Format6(rs("dtFimQuadrimestre").Value, "dd/mm/yyyy", 0, 0), 23, "E", 74)

                        ' A parcel of 0 leaves the payment column blank instead of printing
                        ' dtPagamento.
                        If rs("cdParcela").Value = 0 Then
                            Call supMontaLinha(locLinha, "", 10, "d", 98)
                        Else
                            Call supMontaLinha(locLinha, VB6Methods.Format6(rs("DtPagamento").Value, "dd/mm/yyyy", 0, 0), 10, "d", 98)
                        End If

                        ' The observation is looked up separately for each employee, contract,
                        ' year and quadrimester.
                        Call supMontaLinha(locLinha, funRetornaObservacaoRel(rs("cdMatricula").Value, rs("sqContrato").Value, rs("nrAno").Value, rs("cdQuadrimestre").Value), 24, "E", 109)

                        Call supImprimeLinha(locLinha, "")

                        rs.MoveNext()

                    Loop

                    rs.Close()

                    Call supFinalizaRelatorio(Nothing)

                End If

                ' Reached whether or not rows were printed, so the form is reset after every
                ' successful query.
                supLimpaForm(Me)

            End If

            ' Runs whenever no exception occurred, including when there were no rows.
            Call subTabWorkFuncionarioDelecao(locID_WF)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ' The default range runs from glbDtRef to the day before the same day one month later;
            ' if glbDtRef is the first of a month, the range ends on that month's last day.
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))

            mskDataInicio.Text = dadosSelecaoFuncionario.dtDe

            mskDataFim.Text = dadosSelecaoFuncionario.dtAte

            ' Clearing both boxes disables Imprime until one is ticked again.
            chkComPremio.Value = VBRUN.CheckBoxConstants.vbUnchecked

            chkSemPremio.Value = VBRUN.CheckBoxConstants.vbUnchecked

            Call subVerificaHabilitacaoImprime()

            Call supVoltaCampo(chkComPremio)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            ' Any other button-bar event opens the selection dialog; parEvento is not examined.
            Call cmdSeleciona_Click()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub cmdSeleciona_Click()

        Try

            ' These options are set to "S" before every showing, replacing any values left from an
            ' earlier selection.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"

            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"

            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The dialog may have changed dtDe and dtAte, so the fields and the button state are
            ' refreshed after it closes.
            Call subAlimentaDataFiltro()

            Call subVerificaHabilitacaoImprime()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
End Class
