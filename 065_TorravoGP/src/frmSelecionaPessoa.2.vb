Imports SULibrary.modSULIB
Imports VBLibrary

''' <summary>
''' The rest of the person selection window: the screen's defaults, its reading back of a selection
''' already saved, the copy of the screen into the selection object (glfObjetoSelecao) as each
''' option changes, and the saving of the chosen people.
''' </summary>
Partial Class frmSelecionaPessoa

    ''' <summary>
    ''' Copies the options on the screen into the selection: all people ("T"), the people listed
    ''' in the grid ("P") or the external payment entities ("E"), the contract filters and their
    ''' dates. A date field left blank keeps the date the selection held.
    ''' </summary>
    Private Sub AtualizaParametros()
        If glfObjetoSelecao Is Nothing Then Exit Sub

        With glfObjetoSelecao
            If optEspecifica.Value Then
                .Filtro = "P"
            ElseIf optEntidadeExterna.Value Then
                .Filtro = "E"
            Else
                .Filtro = "T"
            End If
            .EmpresasCNPJ = CBool(chkTodasEmpresasCNPJ.Value)
            .GeraNisPadrao = CShort(chkGeraNisPadrao.Value)
            .SemContrato = CShort(chkPessoasemContrato.Value)
            .ComContrato = CShort(chkPessoacomContrato.Value)
            .AdmitidosPeriodoDe = CShort(chkAdmitidosPeriodoDe.Value)
            .NaoConsideraDemitidosAnterior = CShort(chkNaoConsideraDemitidos.Value)
            .IncluiDependentes = CShort(chkIncluiDependentes.Value)
            If IsDate(mskDtDe.Text) Then .dtDe = CDate(mskDtDe.Text)
            If IsDate(mskDtAte.Text) Then .dtAte = CDate(mskDtAte.Text)
            If IsDate(mskDtRescisao.Text) Then .dtRescisao = CDate(mskDtRescisao.Text)
            If IsDate(mskDtPagamentoEEDe.Text) Then .dtPagamentoEEDe = CDate(mskDtPagamentoEEDe.Text)
            If IsDate(mskDtPagamentoEEAte.Text) Then .dtPagamentoEEAte = CDate(mskDtPagamentoEEAte.Text)
        End With
    End Sub

    ''' <summary>
    ''' The screen's defaults: every person, every filter ticked (HabilitaDesabilitaCampos), the
    ''' admission period as the reference month, and the options the caller fixed beforehand
    ''' (ParametrosInicias: its values, and which of them the user may change).
    ''' </summary>
    Private Sub InicializaTela()
        Dim locInicioMes As Date = CDate("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0))

        glfGrid.Dados.DeleteAll()
        glfGrid.Atualiza()

        optTodas.Value = True
        HabilitaDesabilitaCampos(True)
        trgGradePessoa.Visible = False
        chkGeraNisPadrao.Value = VBRUN.CheckBoxConstants.vbUnchecked

        mskDtDe.Text = Format6(locInicioMes, "dd/mm/yyyy", 0, 0)
        mskDtAte.Text = Format6(locInicioMes.AddMonths(1).AddDays(-1), "dd/mm/yyyy", 0, 0)
        mskDtRescisao.Text = Format6(locInicioMes, "dd/mm/yyyy", 0, 0)
        mskDtPagamentoEEDe.Text = mskDtDe.Text
        mskDtPagamentoEEAte.Text = mskDtAte.Text

        If glfObjetoSelecao.ParametrosInicias Then
            chkTodasEmpresasCNPJ.Value = If(glfObjetoSelecao.EmpresasCNPJ, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkPessoasemContrato.Value = If(glfObjetoSelecao.SemContrato <> 0, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkPessoacomContrato.Value = If(glfObjetoSelecao.ComContrato <> 0, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkTodasEmpresasCNPJ.Enabled = glfObjetoSelecao.inEmpresasCNPJEnable
            chkPessoasemContrato.Enabled = glfObjetoSelecao.inSemContratoEnable
            chkPessoacomContrato.Enabled = glfObjetoSelecao.inComContratoEnable
        End If

        AtualizaParametros()
    End Sub

    ''' <summary>
    ''' Shows again a selection already saved: its kind, filters, dates and, for a list of
    ''' people, the people chosen.
    ''' </summary>
    Private Sub Leitura()
        With glfObjetoSelecao
            Select Case .Filtro
                Case "P"
                    optEspecifica.Value = True
                    optEspecifica_Click()
                Case "E"
                    optEntidadeExterna.Value = True
                    optEntidadeExterna_Click()
                Case Else
                    optTodas.Value = True
                    HabilitaDesabilitaCampos(True)
                    trgGradePessoa.Visible = False
            End Select

            chkTodasEmpresasCNPJ.Value = If(.EmpresasCNPJ, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkGeraNisPadrao.Value = If(.GeraNisPadrao <> 0, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkPessoasemContrato.Value = If(.SemContrato <> 0, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkPessoacomContrato.Value = If(.ComContrato <> 0, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkAdmitidosPeriodoDe.Value = If(.AdmitidosPeriodoDe <> 0, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkNaoConsideraDemitidos.Value = If(.NaoConsideraDemitidosAnterior <> 0, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            chkIncluiDependentes.Value = If(.IncluiDependentes <> 0, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)

            mskDtDe.Text = Format6(.dtDe, "dd/mm/yyyy", 0, 0)
            mskDtAte.Text = Format6(.dtAte, "dd/mm/yyyy", 0, 0)
            mskDtRescisao.Text = Format6(.dtRescisao, "dd/mm/yyyy", 0, 0)
            mskDtPagamentoEEDe.Text = Format6(.dtPagamentoEEDe, "dd/mm/yyyy", 0, 0)
            mskDtPagamentoEEAte.Text = Format6(.dtPagamentoEEAte, "dd/mm/yyyy", 0, 0)

            If .Filtro = "P" AndAlso .Pessoas IsNot Nothing Then
                glfGrid.Atualiza(.Pessoas)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves the selection: a list of people needs at least one person. The people listed become
    ''' the selection's Pessoas, SalvouParametros is set and the window closes.
    ''' </summary>
    Private Sub sbbButtonBar_Grava()
        Try
            If optEspecifica.Value And glfGrid.Dados.Count = 0 Then
                supSMsgBox("Informe as pessoas da seleção.", vbExclamation)
                supVoltaCampo(trgGradePessoa)
                Exit Sub
            End If

            AtualizaParametros()
            If optEspecifica.Value Then
                glfGrid.Dados.MoveFirst()
                glfObjetoSelecao.Pessoas = glfGrid.Dados
            End If
            glfObjetoSelecao.SalvouParametros = True
            Me.Close()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The external payment entities: the person filters do not apply (they are unticked and
    ''' closed), only the payment period does, and the grid of people is hidden.
    ''' </summary>
    Private Sub optEntidadeExterna_Click()
        Try
            HabilitaDesabilitaCampos(False)
            trgGradePessoa.Visible = False
            If Not glfOnLoad Then
                Call supVoltaCampo(mskDtPagamentoEEDe)
            End If
            Call AtualizaParametros()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
