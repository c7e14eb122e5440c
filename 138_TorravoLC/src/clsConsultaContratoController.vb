' Drives a contract lookup control whose fields form a chain: year, then UG, then contract number,
' then amendment number. Each handler first checks that the earlier fields are filled; if one is
' missing it clears the dependent field and calls LancaSilentAbort. It then calls a service to
' load the typed value or to open an F2 picker. An optional process, set through IdProcesso,
' limits the contract year and is passed to the contract lookups. A MsgInterrupcaoException from a
' service becomes an interruption message tied to the field that caused it.
Imports [AS].Comum
Imports SULibrary

Public Class clsConsultaContratoController

    ''' <summary>
    ''' Raised only after an amendment loads without a MsgInterrupcaoException, so the host can run
    ''' its own checks.
    ''' </summary>
    Public Event ValidaTermoAditivo()

    Private _uc As ucConsultaContrato
    ''' <summary>
    ''' Stays Nothing until IdProcesso is assigned, and ProcessoInformado depends on that.
    ''' </summary>
    Private _processoReduzido As clsProcessoLicitatorioReduzido


    Public Sub New(ByVal uc As ucConsultaContrato)

        _uc = uc

    End Sub

    ''' <summary>
    ''' Reads 0 when no process is set. Assigning builds a new reduced process from the id, so a
    ''' later read returns that object's PKID rather than the raw value.
    ''' </summary>
    Public Property IdProcesso As Integer
        Get
            If ProcessoInformado Then
                Return _processoReduzido.PKID
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            _processoReduzido = New clsProcessoLicitatorioReduzido(value)
        End Set
    End Property

    Private ReadOnly Property ProcessoInformado As Boolean
        Get
            Return Not IsNothing(_processoReduzido)
        End Get
    End Property

    Friend Sub ValidaAno()

        If String.IsNullOrEmpty(_uc.mskAnoContrato) Then
            Exit Sub
        End If

        ' The year must pass supValidaData before it is compared with the process year.
        If Not supValidaData(_uc.mskAnoContrato, _uc.mskAnoContrato.Text) Then LancaSilentAbort()

        If ProcessoInformado Then

            ' Runs only when a process was set. For example, process year 2020 with a typed year
            ' of 2019 raises the message on the year field.
            If _uc.mskAnoContrato.Text < _processoReduzido.AnoProcesso Then
                LancaMsgInterrupcao("Ano do Contrato não pode ser menor que o ano do Processo", _uc.mskAnoContrato)
            End If

        End If

    End Sub

    Friend Sub ConsultaF2UG()

        ValidaCamposUG()

        Dim ug As Short = 0
        ' Only when the picker returns True is the chosen code written to the field. TAB is then
        ' sent so focus leaves the field and the next field's handling runs.
        If clsUnidadeGestoraService.ConsultaF2(_uc.mskAnoContrato.Text, ug, False) Then

            _uc.mskUG.Text = ug.ToString
            SendKeys("{TAB}", False)

        End If

    End Sub

    Friend Sub CarregaUG()

        ValidaCamposUG()

        If Not String.IsNullOrEmpty(_uc.mskUG.Text) Then

            Try
                ' -1 is the fallback passed to ParaShort for the UG text.
                Dim ugObject As clsUnidadeGestoraRepository.clsUnidadeGestora = clsUnidadeGestoraService.CarregaUnidadeGestora(_uc.mskAnoContrato.Text, clsConversaoService.ParaShort(_uc.mskUG.Text, -1), False)
                _uc.mskUG.Description = ugObject.Descricao
            Catch ex As MsgInterrupcaoException
                LancaMsgInterrupcao(ex.Message, _uc.mskUG)
            End Try

        End If

    End Sub

    Friend Sub CarregaContrato()

        If String.IsNullOrEmpty(_uc.mskNumeroContrato) Then
            Exit Sub
        End If

        ValidaCamposContrato()

        Try

            ' IdProcesso is 0 when no process was set, so the process filter is taken from the
            ' property, not from the field.
            clsContratoService.CarregaContrato(_uc.mskAnoContrato.Text, _uc.mskUG.Text, _uc.mskNumeroContrato.Text, Me.IdProcesso)

        Catch ex As MsgInterrupcaoException

            ' The amendment depends on the contract, so it is cleared when the contract fails to
            ' load.
            _uc.mskNumeroAditivo.Clear()
            LancaMsgInterrupcao(ex.Message, _uc.mskNumeroContrato)

        End Try

    End Sub

    Friend Sub CarregaAditivo()

        If String.IsNullOrEmpty(_uc.mskNumeroAditivo) Then
            Exit Sub
        End If

        ValidaCamposAditivo()

        Try

            clsTermoAditivoService.CarregaTermoAditivo(_uc.mskAnoContrato.Text, _uc.mskUG.Text, _uc.mskNumeroContrato.Text, _uc.mskNumeroAditivo.Text)

            RaiseEvent ValidaTermoAditivo()

        Catch ex As MsgInterrupcaoException

            LancaMsgInterrupcao(ex.Message, _uc.mskNumeroAditivo)

        End Try

    End Sub

    Friend Sub ConsultaF2Aditivo()

        ValidaCamposAditivo()

        Dim aditivo As Integer = 0
        ' The picker is filtered by year, UG and contract, and all three are checked first by
        ' ValidaCamposAditivo.
        If clsTermoAditivoService.ConsultaF2(aditivo, _uc.mskAnoContrato.Text, _uc.mskUG.Text, _uc.mskNumeroContrato.Text) Then

            _uc.mskNumeroAditivo.Text = aditivo.ToString
            SendKeys("{TAB}", False)

        End If

    End Sub

    Friend Sub ConsultaF2Contrato()

        ValidaCamposContrato()

        Dim contrato As Integer = 0
        ' IdProcesso is also passed here, so the picker is limited the same way as
        ' CarregaContrato.
        If clsContratoService.ConsultaF2(contrato, _uc.mskAnoContrato.Text, _uc.mskUG.Text, Me.IdProcesso) Then

            _uc.mskNumeroContrato.Text = contrato.ToString
            SendKeys("{TAB}", False)

        End If

    End Sub

#Region " Validações "

    Private Sub ValidaCamposUG()

        ' Ano de Processo é obrigatório
        If Not supCampoPreenchido(_uc.mskAnoContrato) Then LancaSilentAbort(Nothing)

    End Sub

    Private Sub ValidaCamposContrato()

        ' Ano e UG são obrigatórios
        If Not supCampoPreenchido(_uc.mskAnoContrato) OrElse
            Not supNumericoPreenchido(_uc.mskUG, True) Then

            ' Clears the contract number so no stale value is left when its earlier fields are
            ' missing.
            _uc.mskNumeroContrato.Clear()
            LancaSilentAbort(Nothing)

        End If

    End Sub

    Private Sub ValidaCamposAditivo()

        ' Campos antecessores devem ser preenchidos
        If Not supCampoPreenchido(_uc.mskAnoContrato) OrElse
            Not supNumericoPreenchido(_uc.mskUG, True) OrElse
            Not supCampoPreenchido(_uc.mskNumeroContrato) Then

            ' Year, UG and contract must all be filled before any amendment lookup.
            _uc.mskNumeroAditivo.Clear()
            LancaSilentAbort(Nothing)

        End If

    End Sub

#End Region

End Class
