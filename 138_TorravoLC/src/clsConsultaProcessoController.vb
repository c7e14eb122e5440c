' Drives a bidding process lookup control with year, UG, process type combo, process number and
' modality number. The year and UG must come first: ValidaCamposUG resets the process number,
' modality and type combo each time it passes, so changing the UG discards everything after it. A
' process can be found by its number or by type plus modality number, and each path fills in the
' other field. F2 pickers filter by a WHERE fragment built from the current year, UG and type.
' MsgInterrupcaoException messages are shown on the field that caused them.
Imports [AS].Comum
Imports SULibrary

Public Class clsConsultaProcessoController

    ''' <summary>
    ''' Raised after a UG loads successfully and before its description is shown.
    ''' </summary>
    Public Event ValidaUG()

    Private _uc As ucConsultaProcesso

    Public Sub New(ByRef userControl As ucConsultaProcesso)

        _uc = userControl

    End Sub

#Region " Métodos "

    Friend Sub InicializaCampos()

        clsTipoProcessoService.CarregaCombo(_uc.cboTipoProcesso, enuTipoListagemTipoProcesso.Consulta, "Todos")

    End Sub

    Friend Sub ConsultaF2UnidadeGestora()

        ValidaCamposUG()

        Try

            Dim ug As Short = 0
            If clsUnidadeGestoraService.ConsultaF2(_uc.mskDtAnoProcesso.Text, ug, False) Then

                _uc.mskcdUG.Text = ug.ToString
                SendKeys("{TAB}", False)

            End If

        Catch ex As Exception
            ' Unlike the other handlers, this one catches every exception type.
            LancaMsgInterrupcao(ex.Message, _uc.mskcdUG)
        End Try

    End Sub

    Friend Sub CarregaUnidadeGestora()

        ValidaCamposUG()

        Try

            ' The year text is converted implicitly to Short. The name codigo is kept as it
            ' stands.
            Dim codigo As Short = _uc.mskDtAnoProcesso.Text

            ' Any downstream fields were already cleared by ValidaCamposUG, even when the UG ends
            ' up empty.
            If String.IsNullOrWhiteSpace(_uc.mskcdUG.Text) Then
                Exit Sub
            End If

            Dim ug As clsUnidadeGestoraRepository.clsUnidadeGestora = clsUnidadeGestoraService.CarregaUnidadeGestora(codigo, clsConversaoService.ParaShort(_uc.mskcdUG.Text, -1), False)
            RaiseEvent ValidaUG()
            _uc.mskcdUG.Description = ug.Descricao

        Catch ex As MsgInterrupcaoException
            LancaMsgInterrupcao(ex.Message, _uc.mskcdUG)

        End Try

    End Sub

    Private Sub ValidaCamposUG()

        ' A missing year also clears the UG, since the UG depends on it.
        If Not supCampoPreenchido(_uc.mskDtAnoProcesso) Then
            _uc.mskcdUG.Clear()
            LancaSilentAbort(Nothing)
        End If

        ' Runs whenever validation passes, so the downstream fields start fresh for the new UG.
        _uc.msknrProcesso.Clear()
        _uc.cboTipoProcesso.ListIndex = clsTipoProcessoService.SelecionaOpcaoTodos()
        _uc.mskModalidade.Clear()

    End Sub

    Friend Sub CarregaProcesso()

        Try

            If String.IsNullOrEmpty(_uc.msknrProcesso.Text) Then
                Exit Sub
            End If

            ValidaCamposProcesso()

            Dim dadosProcesso As clsProcessoLicitatorioRepository.clsProcessoLicitatorio = _
                clsProcessoLicitatorioService.CarregaProcessoLicitatorioSimplificado( _
                    _uc.mskDtAnoProcesso.Text, _uc.msknrProcesso.Text, _uc.mskcdUG.Text)

            ' Sets the combo to the loaded process's type and modality and shows its modality
            ' number.
            clsTipoProcessoService.SelecionaOpcao(_uc.cboTipoProcesso, dadosProcesso.CodigoTipoProcesso, dadosProcesso.CodigoTipoModalidade)
            _uc.mskModalidade.Text = dadosProcesso.NumeroModalidade.ToString

        Catch ex As MsgInterrupcaoException

            LancaMsgInterrupcao(ex.Message, _uc.msknrProcesso)

        End Try

    End Sub

    Friend Sub CarregaModalidade()

        Try

            If String.IsNullOrEmpty(_uc.mskModalidade.Text) Then
                Exit Sub
            End If

            ' The combo item is read before validation, but it is only used in the load call that
            ' follows.
            Dim itemSelecionado As clsTipoProcessoObject = clsTipoProcessoService.ItemSelecionado(_uc.cboTipoProcesso)

            ValidaCamposModalidade()

            Dim dadosProcesso As clsProcessoLicitatorioRepository.clsProcessoLicitatorio = _
                clsProcessoLicitatorioService.CarregaProcessoLicitatorioPorNumeroModalidade( _
                    _uc.mskDtAnoProcesso.Text, itemSelecionado.CodigoTipoProcesso, itemSelecionado.CodigoTipoModalidade, _uc.mskModalidade.Text, _uc.mskcdUG.Text)

            ' A lookup by modality fills in the matching process number.
            _uc.msknrProcesso.Text = dadosProcesso.NumeroProcesso.ToString

        Catch ex As MsgInterrupcaoException

            LancaMsgInterrupcao(ex.Message, _uc.mskModalidade)

        End Try

    End Sub

    Friend Sub ValidaTipoProcesso()

        ' The modality field is enabled only when a specific type is chosen and no process number
        ' has been typed. Because `And` is used, both sides are always evaluated.
        _uc.mskModalidade.Enabled = Not clsTipoProcessoService.IsTipoProcessoTodos(_uc.cboTipoProcesso) And String.IsNullOrEmpty(_uc.msknrProcesso.Text)

    End Sub

    Friend Sub ConsultaF2Processo()

        ValidaCamposProcesso()

        Dim intProcesso As Integer

        ' The picker is filtered by RetornaWhereProcesso, and ValidaCamposProcesso has already
        ' required year and UG.
        If clsProcessoLicitatorioService.ConsultaF2NumeroProcesso( _
            intProcesso, RetornaWhereProcesso()) Then

            _uc.msknrProcesso.Text = intProcesso.ToString
            SendKeys("{TAB}", False)

        End If

    End Sub

    Friend Sub ConsultaF2Modalidade()

        ValidaCamposProcesso()

        Dim intModalidade As Integer

        If clsProcessoLicitatorioService.ConsultaF2NumeroModalidade( _
            intModalidade, RetornaWhereProcesso()) Then

            _uc.mskModalidade.Text = intModalidade.ToString
            SendKeys("{TAB}", False)

        End If

    End Sub

    Private Function RetornaWhereProcesso() As String

        ' Converts the year and UG text implicitly to Short. The ValidaCampos checks before it
        ' make sure both fields are filled.
        Dim ano As Short = _uc.mskDtAnoProcesso.Text
        Dim unidadeGestora As Short = _uc.mskcdUG.Text

        Dim itemCombo As clsTipoProcessoObject = clsTipoProcessoService.ItemSelecionado(_uc.cboTipoProcesso)

        Return clsConsultaProcessoRepository.RetornaWhereConsultaProcesso(ano, unidadeGestora, itemCombo.CodigoTipoProcesso, itemCombo.CodigoTipoModalidade)

    End Function

#Region " Validações "

    Private Sub ValidaCamposProcesso()

        ' Campos antecessores devem ser preenchidos
        If Not supNumericoPreenchido(_uc.mskcdUG, True) OrElse
            Not supCampoPreenchido(_uc.mskDtAnoProcesso) Then
            _uc.msknrProcesso.Clear()
            LancaSilentAbort(Nothing)
        End If

    End Sub

    Private Sub ValidaCamposModalidade()

        ' Campos antecessores devem ser preenchidos
        If Not supNumericoPreenchido(_uc.mskcdUG, True) OrElse
            Not supCampoPreenchido(_uc.mskDtAnoProcesso) Then
            ' This uses the same checks as ValidaCamposProcesso, but it clears the modality field
            ' instead.
            _uc.mskModalidade.Clear()
            LancaSilentAbort(Nothing)
        End If

    End Sub

    Friend Sub ValidaAnoProcesso()

        If Not supCampoPreenchido(_uc.mskDtAnoProcesso) Then
            LancaSilentAbort(Nothing)
        End If

        ' This second check gets the year field when it aborts, unlike the empty-year check above.
        If Not fugValidaAno(_uc.mskDtAnoProcesso.Text, True) Then
            LancaSilentAbort(_uc.mskDtAnoProcesso)
        End If

    End Sub

#End Region

#End Region

End Class
