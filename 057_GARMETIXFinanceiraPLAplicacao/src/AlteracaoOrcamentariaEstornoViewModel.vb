' View model for reversing budget alteration entries. It holds the selected entries, the reversal
' amount and balance, the history code, description and complement, and the movement date. It
' raises EstadoAlterado with a property name on each change so a bound view can refresh.
' subCarregarDados must run first: it sets the titles, the container and the initial date, then
' subCarregarDadosEstornos fills in the defaults. The validation functions check the user's input,
' and funGravar writes it into each entry row, after which GravacaoHabilitada turns False.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio

Public Class AlteracaoOrcamentariaEstornoViewModel

    ''' <summary>
    ''' The name passed is sometimes a derived property: "EstornoUnitario" is raised when the
    ''' container changes, and "GravacaoHabilitada" when InformacoesGravadas changes.
    ''' </summary>
    Public Event EstadoAlterado(ByVal parNomePropriedade As String)

    Private glfDadosEstornos As clsContainer
    ''' <summary>
    ''' Default history code looked up for a single entry's accounting fact;
    ''' funValidarCodigoHistorico also uses it as the replacement code.
    ''' </summary>
    Private glfcdHistoricoPadrao As String = ""
    ''' <summary>
    ''' Amounts are kept as raw text; the getters format them for display.
    ''' </summary>
    Private glfVlEstorno As String = ""
    Private glfVlSaldo As String = ""
    Private glfCdHistorico As String = ""
    Private glfDsHistorico As String = ""
    ''' <summary>
    ''' Used as a flag in If tests, where any nonzero value means the complement copies the
    ''' description.
    ''' </summary>
    Private glfCopiarHistorico As Int16
    Private glfComplHistorico As String = ""
    Private glfTituloTela As String = ""
    Private glfTituloFrame As String = ""
    Private glfDataMovimento As Date

    Private glfInformacoesGravadas As Boolean

    Private glfExibirMensagemNota As Boolean
    ''' <summary>
    ''' Date given to subCarregarDados, restored on every reload, so subLimparDados brings the date
    ''' back to it.
    ''' </summary>
    Private glfDataMovimentoInicial As Date

    Public Property DadosEstornos() As clsContainer
        Get
            Return glfDadosEstornos
        End Get
        Set(ByVal value As clsContainer)
            If glfDadosEstornos Is Nothing Then glfDadosEstornos = New clsContainer
            glfDadosEstornos = value
            ' The view depends on whether exactly one entry is selected, so that derived property
            ' is announced instead of the container itself.
            subChamarEvento("EstornoUnitario")
        End Set
    End Property

    Public ReadOnly Property EstornoUnitario() As Boolean
        Get
            ' Precondition: DadosEstornos must already be assigned, otherwise reading Count fails.
            Return DadosEstornos.Count = 1
        End Get
    End Property

    Public Property DataMovimento() As Date
        Get
            Return glfDataMovimento
        End Get
        Set(ByVal Value As Date)
            If Value <> glfDataMovimento Then
                glfDataMovimento = Value
                subChamarEvento("DataMovimento")
            End If
        End Set
    End Property

    Public Property ValorEstorno() As String
        Get
            ' The pattern groups thousands and keeps two decimals, e.g. 1234.5 shows as 1,234.50.
            Return VBLibrary.VB6Methods.Format6(glfVlEstorno, "###,###,###,##0.00")
        End Get
        Set(ByVal value As String)
            ' Empty text is ignored, so the previous amount stays until a reload assigns the
            ' summed balance again.
            If value <> glfVlEstorno AndAlso value <> "" Then
                ' With one entry, negative input is stored positive through late-bound numeric
                ' conversion, e.g. "-150" becomes 150; funGravar restores the original sign. The
                ' text must be numeric.
                If EstornoUnitario AndAlso value < 0 Then
                    glfVlEstorno = value * -1
                Else
                    glfVlEstorno = value
                End If
                subChamarEvento("ValorEstorno")
            End If
        End Set
    End Property

    Public Property ValorSaldo() As String
        Get
            Return VBLibrary.VB6Methods.Format6(glfVlSaldo, "###,###,###,##0.00")
        End Get
        Private Set(ByVal value As String)
            ' Raises no event; it is only set by subCarregarDadosEstornos, right after
            ' ValorEstorno.
            If value <> glfVlSaldo Then
                If EstornoUnitario AndAlso value < 0 Then
                    glfVlSaldo = value * -1
                Else
                    glfVlSaldo = value
                End If
            End If
        End Set
    End Property

    Public Property CodigoHistorico() As String
        Get
            Return glfCdHistorico
        End Get
        Set(ByVal value As String)
            If value <> glfCdHistorico Then
                glfCdHistorico = value
                subChamarEvento("CodigoHistorico")
                ' Clearing the code clears the description, which can in turn clear the complement
                ' when CopiarHistorico is set.
                subAtualizarDescricaoHistorico()
            End If
        End Set
    End Property

    Public Property DescricaoHistorico() As String
        Get
            Return glfDsHistorico
        End Get
        Set(ByVal value As String)
            If value <> glfDsHistorico Then
                glfDsHistorico = value
                subChamarEvento("DescricaoHistorico")
                ' Propagates the description into the complement only while copying is enabled.
                subAtualizaComplementoHistorico()
            End If
        End Set
    End Property

    Public Property CopiarHistorico() As Int16
        Get
            Return glfCopiarHistorico
        End Get
        Set(ByVal value As Int16)
            If value <> glfCopiarHistorico Then
                glfCopiarHistorico = value
                subChamarEvento("CopiarHistorico")
                ' Turning copying on copies the current description at once; turning it off leaves
                ' the complement unchanged.
                subAtualizaComplementoHistorico()
            End If
        End Set
    End Property

    Public Property ComplementoHistorico() As String
        Get
            Return glfComplHistorico
        End Get
        Set(ByVal value As String)
            If value <> glfComplHistorico Then
                glfComplHistorico = value
                subChamarEvento("ComplementoHistorico")
            End If
        End Set
    End Property

    Public Property TituloTela() As String
        Get
            Return glfTituloTela
        End Get
        Set(ByVal Value As String)
            If Value <> glfTituloTela Then
                glfTituloTela = Value
                subChamarEvento("TituloTela")
            End If
        End Set
    End Property

    Public Property TituloFrame() As String
        Get
            Return glfTituloFrame
        End Get
        Set(ByVal Value As String)
            If Value <> glfTituloFrame Then
                glfTituloFrame = Value
                subChamarEvento("TituloFrame")
            End If
        End Set
    End Property

    Public ReadOnly Property GravacaoHabilitada() As Boolean
        Get
            Return Not InformacoesGravadas
        End Get
    End Property

    Public Property InformacoesGravadas() As Boolean
        Get
            ' Assigns the return value through the property name instead of Return.
            InformacoesGravadas = glfInformacoesGravadas
        End Get
        Set(ByVal Value As Boolean)
            If Value <> glfInformacoesGravadas Then
                glfInformacoesGravadas = Value
                subChamarEvento("GravacaoHabilitada")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order matters: the container must be set before the load reads EstornoUnitario, and the
    ''' initial date must be stored before the load reads it.
    ''' </summary>
    Public Sub subCarregarDados(ByVal parTituloTela As String, ByVal parTituloFrame As String, ByVal parDataMovimento As Date, ByVal parDadosEstornos As clsContainer)
        TituloTela = parTituloTela
        TituloFrame = parTituloFrame
        DadosEstornos = parDadosEstornos
        glfDataMovimentoInicial = parDataMovimento
        subCarregarDadosEstornos(parDadosEstornos)
    End Sub

    Public Sub subCarregarDadosEstornos(ByVal parLancamentos As clsContainer)
        ' Resets any date the user changed, every time this runs.
        DataMovimento = glfDataMovimentoInicial
        If EstornoUnitario Then

            Dim objValidacaoHistoricoPadrao As New PL.Dominio.ValidacaoHistoricoPadrao
            ' Only a single entry gets a default history code; with several entries the code is
            ' left as it is.
            glfcdHistoricoPadrao = objValidacaoHistoricoPadrao.ObterHistoricoPadraoPorFatoContabil(parLancamentos.FieldByName("idFatoContabil").AsInteger, True, False)

            CodigoHistorico = glfcdHistoricoPadrao
        End If
        ' Sums vlSaldoEstorno over all rows, e.g. -100 and -50 give -150. The sign is flipped only
        ' when there is one entry, so a lone -100 becomes 100.
        ValorEstorno = parLancamentos.FieldByName("vlSaldoEstorno").Sum
        ' The balance starts equal to the amount, so a full reversal is the default and
        ' funValidarValor caps later edits.
        ValorSaldo = parLancamentos.FieldByName("vlSaldoEstorno").Sum
    End Sub

    Public Sub subLimparDados()
        ' The setter ignores "", so the reload below is what restores the full sum, along with the
        ' initial date and the default history.
        ValorEstorno = ""
        CodigoHistorico = ""
        ' Cleared explicitly because clearing the code only clears the complement when
        ' CopiarHistorico is set.
        ComplementoHistorico = ""

        subCarregarDadosEstornos(DadosEstornos)
    End Sub

    ''' <summary>
    ''' Always returns True and corrects the code in place via ByRef. For example, "450" (not the
    ''' default, Val 450 &gt; 400) becomes the default code, while "300" or "" is kept.
    ''' </summary>
    Public Function funValidarCodigoHistorico(ByRef parCodigoHistorico As String) As Boolean
        'Retorno padrão
        funValidarCodigoHistorico = True

        'Zerando pendência
        If parCodigoHistorico <> "" AndAlso parCodigoHistorico <> glfcdHistoricoPadrao AndAlso Val(parCodigoHistorico) > 400 Then
            parCodigoHistorico = glfcdHistoricoPadrao
        Else
            'Classificação OK
        End If
    End Function

    ''' <summary>
    ''' Compares the Decimal with the formatted balance text through implicit conversion. For
    ''' example, balance 1,234.50 and input 1300 show the message and return False.
    ''' </summary>
    Public Function funValidarValor(parValorEstorno As Decimal) As Boolean
        If parValorEstorno > ValorSaldo Then
            Call supSMsgBox("O valor informado é maior do que o do saldo disponível." & vbCrLf & vbCrLf & "Saldo: " & ValorSaldo, vbExclamation + vbOKOnly)
            funValidarValor = False
        Else
            funValidarValor = True
        End If
    End Function

    Public Function funValidarDataMovimento(ByVal parDataMovimento As Date, ByVal db As DAODatabase) As Boolean

        funValidarDataMovimento = False

        ' Checks run in order: expiration date, exercise year, then each entry. The first failure
        ' shows a message and returns False.
        If VBLibrary.VB6VariantMethods.DateDiff6("d", parDataMovimento, glbDataExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            Call supSMsgBox("Data do Movimento maior que Data Expiração!", vbInformation)
        ElseIf Year(parDataMovimento) <> Year(glbDtMovimento) Then
            Call supSMsgBox("Ano de movimento diferente do exercício!", vbInformation)
        Else
            Dim vlMsg As String = ""
            Dim objUnidadeGestoraServico As New UnidadeGestoraServico(False)

            ' Paired with LoadIndex on every exit below, so the container's position is put back
            ' whether validation passes or fails.
            DadosEstornos.SaveIndex()
            DadosEstornos.MoveFirst()
            Do Until DadosEstornos.EOF
                ' The new date may not fall before any entry's origin movement date.
                If parDataMovimento < DadosEstornos.FieldByName("dtMovimento").AsDate Then
                    Call supSMsgBox("Data de Movimento informada é menor do que a data do Lançamento de Origem (" & VBLibrary.VB6Methods.Format6(DadosEstornos.FieldByName("dtMovimento").AsDate, "dd/mm/yyyy") & ")", MsgBoxStyle.Exclamation)
                    DadosEstornos.LoadIndex()
                    funValidarDataMovimento = False
                    Exit Function
                Else
                    ' A True result lets the loop move to the next row; otherwise the message
                    ' shown is whatever vlMsg holds after the call.
                    If objUnidadeGestoraServico.VerificarMesBloqueadoPorUG(CShort(DadosEstornos.FieldByName("cdUnidadeGestora").AsInteger), (Month(parDataMovimento)), db, parDataMovimento, False, vlMsg) Then
                        DadosEstornos.MoveNext()
                    Else
                        supSMsgBox(vlMsg, MsgBoxStyle.Information)
                        DadosEstornos.LoadIndex()
                        funValidarDataMovimento = False
                        Exit Function
                    End If
                End If
            Loop
            DadosEstornos.LoadIndex()

            funValidarDataMovimento = True
        End If

    End Function

    ''' <summary>
    ''' Adds the four output columns that funGravar fills on every row.
    ''' </summary>
    Private Sub subCriarCamposDeEstornoRealizados(ByRef parEstornos As clsContainer)
        parEstornos.AddField("ValorEstorno", enuContainerDataType.edtCurrency)
        parEstornos.AddField("HistoricoEstorno", enuContainerDataType.edtString)
        parEstornos.AddField("DataMovimentoEstorno", enuContainerDataType.edtDate)
        parEstornos.AddField("ComplementoHistoricoEstorno", enuContainerDataType.edtString)
    End Sub

    Public Function funGravar() As Boolean

        'Cria campos caso necessário
        subCriarCamposDeEstornoRealizados(glfDadosEstornos)

        'Atualiza campos com os dados inputados pelo usuário.
        DadosEstornos.MoveFirst()
        Do Until DadosEstornos.EOF
            DadosEstornos.FieldByName("HistoricoEstorno").AsString = CodigoHistorico
            DadosEstornos.FieldByName("ComplementoHistoricoEstorno").AsString = ComplementoHistorico
            ' With one entry, the saved sign follows the original balance: balance -200 and input
            ' 150 save -150. With several entries, each row reverses its own full balance and the
            ' typed amount is not used.
            If EstornoUnitario Then
                'Começar a inverter sempre depois da 'CriarCampos', caso tenha.
                If DadosEstornos.FieldByName("vlSaldoEstorno").AsCurrency < 0 Then
                    DadosEstornos.FieldByName("ValorEstorno").AsCurrency = ValorEstorno * -1
                Else
                    DadosEstornos.FieldByName("ValorEstorno").AsCurrency = ValorEstorno
                End If
            Else
                DadosEstornos.FieldByName("ValorEstorno").AsCurrency = DadosEstornos.FieldByName("vlSaldoEstorno").AsCurrency
            End If

            DadosEstornos.FieldByName("DataMovimentoEstorno").AsDate = DataMovimento
            DadosEstornos.MoveNext()
        Loop

        ' Marks the data as saved, which raises GravacaoHabilitada and makes it False.
        InformacoesGravadas = True

        Return True

    End Function

    Private Sub subAtualizaComplementoHistorico()
        ' An Int16 in an If test is True for any nonzero value.
        If CopiarHistorico Then
            ComplementoHistorico = DescricaoHistorico
        End If
    End Sub

    Private Sub subAtualizarDescricaoHistorico()
        If CodigoHistorico = "" Then
            DescricaoHistorico = ""
        End If
    End Sub

    Private Sub subChamarEvento(ByVal parNomePropriedade As String)
        RaiseEvent EstadoAlterado(parNomePropriedade)
    End Sub

End Class
