' Drives the report form listing credentialing suppliers and items for inexigibility processes of
' the call-for-credentialing modality. Field handlers validate the year, process number, modality
' number, management unit, supplier and validity dates through service classes. They also offer F2
' lookups that fill a field and send a Tab keystroke. Loading a process from its number or its
' modality number back-fills the other process fields and disables all four. Imprime first runs
' validaCamposImpressao, which re-runs those handlers in sequence. It then reads the form into a
' clsFiltro for the report service, so the filter sees the values the validations filled in.
Imports LC.Resources
Imports [AS].Comum
Imports SULibrary

Public Class clsRelatorioForneItensCredenciadoController
    Inherits clsControllerBase(Of frmRelatorioForneItensCredenciado)

    Public Sub New(form As frmRelatorioForneItensCredenciado)
        MyBase.New(form, True)
    End Sub

    ''' <summary>
    ''' Uses the year typed on the form, or glbExercicio when the field is blank. The
    ''' management-unit load and lookup both take their year from here.
    ''' </summary>
    Private ReadOnly Property AnoUnidadeGestora As Short
        Get
            If Not (String.IsNullOrEmpty(Form.mskdtAnoProcesso.Text)) Then
                Return CShort(Form.mskdtAnoProcesso.Text)
            Else
                Return glbExercicio
            End If

        End Get
    End Property

    Friend Sub ConsultaF2Processo()
        ' ValidaCamposProcesso requires the year first. When the year is empty it clears the field
        ' being edited and calls LancaSilentAbort.
        ValidaCamposProcesso(Form.msknrProcesso)
        Dim numeroProcesso As Integer
        ' The WHERE built from year and unit limits the lookup to matching processes. After a
        ' selection, the number is written and Tab moves focus onward.
        If clsProcessoLicitatorioService.ConsultaF2NumeroProcesso(numeroProcesso, RetornaWhereProcesso) Then
            Form.msknrProcesso.Text = numeroProcesso.ToString()
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Function RetornaWhereProcesso() As String
        ' A blank or unparsable year or unit becomes 0 through the ParaShort default.
        Return clsRelatorioForneItensCredenciadoRepository.RetornaWhereChamamentoPublicoCredenciamento(clsConversaoService.ParaShort(Form.mskdtAnoProcesso.Text, 0), clsConversaoService.ParaShort(Form.mskcdUnidadeGestora.Text, 0))
    End Function

    Private Sub ValidaCamposProcesso(campo As SUControls.ISUMask)

        If Not supCampoPreenchido(Form.mskdtAnoProcesso) Then
            campo.Clear()
            LancaSilentAbort(Nothing)
        End If
    End Sub

    Friend Sub ValidaAno()

        ' A blank year is accepted. Any typed year below 1900, such as 1899, is reported as
        ' invalid on the year field.
        If Form.mskdtAnoProcesso.Text <> String.Empty AndAlso CShort(Form.mskdtAnoProcesso.Text) < 1900 Then
            LancaMsgInterrupcao("Ano do Processo inválido.", Form.mskdtAnoProcesso)
        End If
    End Sub

    Friend Sub CarregaProcessoPorNumeroProcesso()
        Try
            ' A blank process number skips loading entirely, which lets validaCamposImpressao call
            ' this unconditionally.
            If String.IsNullOrWhiteSpace(Form.msknrProcesso.Text) Then Exit Sub

            ValidaCamposProcesso(Form.msknrProcesso)

            ' The type is fixed to inexigibility. The unit is sent as 0 when the field is blank.
            Dim processoLicitatorio = clsProcessoLicitatorioService.CarregaProcessoLicitatorioPorNumeroProcesso(CShort(Form.mskdtAnoProcesso.Text),
                                                                                                                modEnuProcessoLC.enuTipoProcesso.inexigibilidade,
                                                                                                                CInt(Form.msknrProcesso.Text),
                                                                                                                clsConversaoService.ParaShort(Form.mskcdUnidadeGestora.Text, 0))
            ' Back-fills modality, year and unit from the process that was found, so the form
            ' shows that process's values.
            Form.msknrModalidade.Text = processoLicitatorio.NumeroModalidade.ToString()
            Form.mskdtAnoProcesso.Text = processoLicitatorio.Ano.ToString()
            Form.mskcdUnidadeGestora.Text = processoLicitatorio.CodigoUnidadeGestora.ToString()
            ' When focus already sits on the now-filled modality field, it is moved on to the
            ' supplier field.
            If Form.ActiveControl Is Form.msknrModalidade Then
                supVoltaCampo(Form.mskcdFornecedor)
            End If
            ' Disables the four process fields so the process cannot be changed after it has been
            ' loaded.
            Form.msknrModalidade.Enabled = False
            Form.msknrProcesso.Enabled = False
            Form.mskdtAnoProcesso.Enabled = False
            Form.mskcdUnidadeGestora.Enabled = False

        Catch ex As MsgInterrupcaoException
            LancaMsgInterrupcao(ex.Message, Form.msknrProcesso)
        End Try
    End Sub

    Friend Sub ValidaInicioVigencia()
        ' The cross-check runs only when both dates are filled and this one passes
        ' supValidaDataEx. Any exception from the service is reported on the start-date field.
        If Form.mskdtInicioVigencia.Text <> String.Empty Then
            If supValidaDataEx(Form.mskdtInicioVigencia) Then
                If Form.mskdtFinalVigencia.Text <> String.Empty Then
                    Try
                        clsRelatorioForneItensCredenciadoService.ValidaInicioVigencia(CDate(Form.mskdtInicioVigencia.Text), CDate(Form.mskdtFinalVigencia.Text))
                    Catch ex As Exception
                        LancaMsgInterrupcao(ex.Message, Form.mskdtInicioVigencia)
                    End Try
                End If
            End If
        End If
    End Sub

    Friend Sub ValidaFinalVigencia()
        If Form.mskdtFinalVigencia.Text <> String.Empty Then
            ' Same flow as ValidaInicioVigencia, but any service exception is reported on the
            ' end-date field.
            If supValidaDataEx(Form.mskdtFinalVigencia) Then
                If Form.mskdtInicioVigencia.Text <> String.Empty Then
                    Try
                        clsRelatorioForneItensCredenciadoService.ValidaFinalVigencia(CDate(Form.mskdtInicioVigencia.Text), CDate(Form.mskdtFinalVigencia.Text))
                    Catch ex As Exception
                        LancaMsgInterrupcao(ex.Message, Form.mskdtFinalVigencia)
                    End Try

                End If
            End If
        End If
    End Sub

    Friend Sub ConsultaF2Fornecedor()
        Dim codigoFornecedor As Integer
        ' The supplier lookup is restricted to the typed year, inexigibility, the
        ' call-for-credentialing modality and the process number. A blank year or process number
        ' becomes 0.
        If clsProponenteService.ConsultaF2(codigoFornecedor, clsConversaoService.ParaShort(Form.mskdtAnoProcesso.Text, 0), modEnuProcessoLC.enuTipoProcesso.inexigibilidade, modEnuProcessoLC.enuTipoModalidade.CHAMAMENTO_CREDENCIAMENTO, clsConversaoService.ParaInteger(Form.msknrProcesso.Text, 0)) Then
            Form.mskcdFornecedor.Text = codigoFornecedor.ToString()
            SendKeys("{TAB}", False)
        End If
    End Sub

    Friend Sub ValidaFornecedor()
        Try
            If String.IsNullOrWhiteSpace(Form.mskcdFornecedor.Text) Then Exit Sub
            ' Uses the same filters as the lookup. The trading name shown as the field description
            ' is later sent as NomeFornecedor in the filter.
            Dim fornecedor = clsProponenteService.CarregaProponente(CInt(Form.mskcdFornecedor.Text), clsConversaoService.ParaShort(Form.mskdtAnoProcesso.Text, 0), modEnuProcessoLC.enuTipoProcesso.inexigibilidade, modEnuProcessoLC.enuTipoModalidade.CHAMAMENTO_CREDENCIAMENTO, clsConversaoService.ParaInteger(Form.msknrProcesso.Text, 0))
            Form.mskcdFornecedor.Description = fornecedor.NomeFantasia

        Catch ex As MsgInterrupcaoException
            LancaMsgInterrupcao(ex.Message, Form.mskcdFornecedor)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: validation back-fills and checks the fields that retornaFiltro reads
    ''' next.
    ''' </summary>
    Friend Sub Imprime()
        validaCamposImpressao()
        clsRelatorioForneItensCredenciadoService.Imprime(retornaFiltro())
    End Sub

    Friend Sub ConsultaF2Modalidade()
        ValidaCamposProcesso(Form.msknrModalidade)
        Dim numeroModalidade As Integer
        ' Same flow as ConsultaF2Processo, but it fills the modality number instead of the process
        ' number.
        If clsProcessoLicitatorioService.ConsultaF2NumeroModalidade(numeroModalidade, RetornaWhereProcesso) Then
            Form.msknrModalidade.Text = numeroModalidade.ToString()
            SendKeys("{TAB}", False)
        End If
    End Sub

    Friend Sub CarregaProcessoPorNumeroModalidade()
        Try
            If String.IsNullOrWhiteSpace(Form.msknrModalidade.Text) Then Exit Sub

            ValidaCamposProcesso(Form.msknrModalidade)

            ' Besides the inexigibility type, this lookup also fixes the call-for-credentialing
            ' modality.
            Dim processoLicitatorio = clsProcessoLicitatorioService.CarregaProcessoLicitatorioPorNumeroModalidade(CShort(Form.mskdtAnoProcesso.Text),
                                                                                                                modEnuProcessoLC.enuTipoProcesso.inexigibilidade,
                                                                                                                modEnuProcessoLC.enuTipoModalidade.CHAMAMENTO_CREDENCIAMENTO,
                                                                                                                CInt(Form.msknrModalidade.Text),
                                                                                                                clsConversaoService.ParaShort(Form.mskcdUnidadeGestora.Text, 0))

            ' Back-fills the process number, year and unit, then locks the same four fields as the
            ' load by process number.
            Form.msknrProcesso.Text = processoLicitatorio.NumeroProcesso.ToString()
            Form.mskdtAnoProcesso.Text = processoLicitatorio.Ano.ToString()
            Form.mskcdUnidadeGestora.Text = processoLicitatorio.CodigoUnidadeGestora.ToString()
            Form.msknrModalidade.Enabled = False
            Form.msknrProcesso.Enabled = False
            Form.mskdtAnoProcesso.Enabled = False
            Form.mskcdUnidadeGestora.Enabled = False
        Catch ex As MsgInterrupcaoException
            LancaMsgInterrupcao(ex.Message, Form.msknrModalidade)
        End Try
    End Sub

    ''' <summary>
    ''' Re-runs every field handler before printing. ValidaAno comes first because later steps
    ''' convert the year with CShort.
    ''' </summary>
    Private Sub validaCamposImpressao()
        ValidaAno()
        CarregaUnidadeGestora()
        ' Both loaders run. Each exits early when its own field is blank, so only the filled one
        ' queries.
        CarregaProcessoPorNumeroProcesso()
        CarregaProcessoPorNumeroModalidade()
        ValidaFornecedor()
        With Form
            ' At least one of the credentialed, uncredentialed or no-record options must be
            ' checked.
            If Not .cbDescredenciado.Checked And Not .cbCredenciado.Checked And Not .cbSemCredenciamento.Checked Then
                LancaMsgInterrupcao("Deve ser marcado ao menos uma opção no campo Apresentar Fornecedor ou Lote/Item.", Nothing)
            End If
            ' The validity dates go in pairs: if either is filled, supCampoPreenchido must succeed
            ' on the other, or the print aborts silently.
            If .mskdtInicioVigencia.Text <> String.Empty AndAlso Not supCampoPreenchido(.mskdtFinalVigencia) Then
                LancaSilentAbort(Nothing)
            End If
            If .mskdtFinalVigencia.Text <> String.Empty AndAlso Not supCampoPreenchido(.mskdtInicioVigencia) Then
                LancaSilentAbort(Nothing)
            End If
            ' The ordering check between the dates runs only after both are known to be present.
            ValidaInicioVigencia()
            ValidaFinalVigencia()
        End With
    End Sub

    Friend Sub CarregaUnidadeGestora()
        Try
            If String.IsNullOrWhiteSpace(Form.mskcdUnidadeGestora.Text) Then Exit Sub

            ' An unparsable unit code becomes -1 here, unlike the 0 used elsewhere, and the call
            ' passes False.
            Dim unidadeGestora = clsUnidadeGestoraService.CarregaUnidadeGestora(AnoUnidadeGestora, clsConversaoService.ParaShort(Form.mskcdUnidadeGestora.Text, -1), False)
            Form.mskcdUnidadeGestora.Description = unidadeGestora.Descricao

        Catch ex As MsgInterrupcaoException
            LancaMsgInterrupcao(ex.Message, Form.mskcdUnidadeGestora)
        End Try
    End Sub

    Friend Sub ConsultaF2UnidadeGestora()
        Dim codigo As Short
        ' The lookup uses AnoUnidadeGestora, so a blank year falls back to glbExercicio.
        If clsUnidadeGestoraService.ConsultaF2(AnoUnidadeGestora, codigo, False) Then
            Form.mskcdUnidadeGestora.Text = codigo.ToString()
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Function retornaFiltro() As clsRelatorioForneItensCredenciadoRepository.clsFiltro
        ' Each numeric field is parsed with 0 as the fallback when blank or not a number.
        Dim filtro As New clsRelatorioForneItensCredenciadoRepository.clsFiltro With
            {
            .AnoProcesso = TryParseShort(Form.mskdtAnoProcesso.Text, 0),
            .NumeroProcesso = TryParseInteger(Form.msknrProcesso.Text, 0),
            .CodigoFornecedor = TryParseInteger(Form.mskcdFornecedor.Text, 0),
            .NomeFornecedor = Form.mskcdFornecedor.Description,
            .CbCredenciado = Form.cbCredenciado.Checked,
            .CbDescredenciado = Form.cbDescredenciado.Checked,
            .CbSemHistorico = Form.cbSemCredenciamento.Checked
        }
        With filtro
            ' Synthetic detail maps to "S" and anything else to "A". Grouping by supplier maps to
            ' "F" and otherwise to "I".
            .Detalhe = If(Form.obSintetico.Checked, "S", "A")
            .Agrupamento = If(Form.obFornecedor.Checked, "F", "I")
            .ApresentarItens = Form.cbImprimirItens.Checked
            ' The dates and the unit are passed as the masked text shown on the form, not as
            ' parsed values.
            .InicioVigencia = Form.mskdtInicioVigencia.FormattedText
            .FinalVigencia = Form.mskdtFinalVigencia.FormattedText
            .NumeroModalidade = TryParseInteger(Form.msknrModalidade.Text, 0)
            .UnidadeGestora = Form.mskcdUnidadeGestora.FormattedText
            .DescricaoUnidadeGestora = Form.mskcdUnidadeGestora.Description
        End With
        Return filtro
    End Function

End Class
