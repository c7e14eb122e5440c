' Fills the liquidation-document form from a chosen liquidação or estorno of an empenho and sets
' labels and field access to match. Callers first set context through the Set* properties.
' subCarregaValores gets the movement row, either directly or through a selection screen. It then
' passes it to FunAtribuirNumEstornoLiquidacao to fill number, date and value fields, and finally
' queries the comprovado total to fill the summary labels. glfTipoLiquidacao,
' glfOperacaoLiquidacao, glfRestosAnosAnteriores and glfTemSubempenho are shared state: each
' routine reads what the one before it set.
Imports SULibrary.modSULIB
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao.Enumeradores
Imports GARMETIX.Financeira.Utils

Partial Public Class frmDocumentoLiquidacao
    Inherits SUForm
    Implements IPesquisaOpenForm

    Public WithEvents mskProcessoProdRural As SUControls.SUMask
    Public WithEvents txtVlContribGilratNaoRetido As SUControls.SUMask
    Public WithEvents txtVlContribPrevNaoRetido As SUControls.SUMask
    Public WithEvents txtVlContribSenarNaoRetido As SUControls.SUMask
    Public WithEvents mskNrProcessoNotaFiscal As SUControls.SUMask
    Public WithEvents txtVlBruto As SUControls.SUMask


#Region "Propriedades de Tela"

    Public WithEvents chkContribPrevidFP As SUControls.SUCheckBox
    Public WithEvents cboTipoContribuicao As SUControls.SUComboBox
    Public WithEvents SuLabel2 As SUControls.SULabel
    ''' <summary>
    ''' Writes both the working type and a second copy in glfTipoLiquidacaoSet. The working type can
    ''' later be overwritten from cboIdEmpenho, but the copy keeps the caller's preset.
    ''' subSetFormByOperacaoEmpenho reads that copy to lock subempenho and ano emissão when a type
    ''' was preset.
    ''' </summary>
    Public Property SetTipoLiquidacao As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum
        Get
            Return glfTipoLiquidacao
        End Get
        Set(value As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum)
            glfTipoLiquidacao = value
            glfTipoLiquidacaoSet = value
        End Set
    End Property
    ''' <summary>
    ''' Like SetTipoLiquidacao, keeps a separate preset copy in glfOperacaoLiquidacaoSet, because
    ''' subSetOperacaoLiquidacao and subCarregaValores overwrite glfOperacaoLiquidacao.
    ''' </summary>
    Public Property SetOperacaoLiquidacao As GARMETIX.Financeira.Dominio.TipoOperacaoLiquidacao
        Get
            Return glfOperacaoLiquidacao
        End Get
        Set(value As GARMETIX.Financeira.Dominio.TipoOperacaoLiquidacao)
            glfOperacaoLiquidacao = value
            glfOperacaoLiquidacaoSet = value
        End Set
    End Property

    ''' <summary>
    ''' These write-only setters only store caller-supplied context in form fields; nothing is
    ''' validated or applied to controls when they are set.
    ''' </summary>
    Public WriteOnly Property SetValorPago As Decimal
        Set(value As Decimal)
            glfValorPago = value
        End Set
    End Property
    Public WriteOnly Property SetNrEmpenho As String
        Set(value As String)
            glfnrEmpenho = value
        End Set
    End Property
    Public WriteOnly Property SetSequenciaSubEmpenho As Short
        Set(value As Short)
            glfSequenciaSubEmpenho = value
        End Set
    End Property
    Public WriteOnly Property SetAnoEmpenho As Short
        Set(value As Short)
            glfAnoEmpenho = value
        End Set
    End Property
    Public WriteOnly Property SetDtPagamento As Date
        Set(value As Date)
            glfdtPagamento = value
        End Set
    End Property

    Public WriteOnly Property SetUGArgumento As Short
        Set(value As Short)
            glfUGArgumento = value
        End Set
    End Property
    Public WriteOnly Property SetSequenciaSistema As Integer
        Set(value As Integer)
            glfSequenciaSistema = value
        End Set
    End Property
    Public WriteOnly Property SetNrAjusteLiquidacaoPrestacaoContas As Integer
        Set(value As Integer)
            glfNrAjusteLiquidacaoPrestacaoContas = value
        End Set
    End Property
    Public WriteOnly Property SetIsEstornoLiqPrestacao As Boolean
        Set(value As Boolean)
            glfIsEstornoLiqPrestacao = value
        End Set
    End Property
    Public WriteOnly Property SetNrestorno As Integer
        Set(value As Integer)
            glfNrEstorno = value
        End Set
    End Property
    Public WriteOnly Property SetNrSequenciaLiquidacao As Integer
        Set(value As Integer)
            glfNrSeqLiquidacaoPrestacao = value
        End Set
    End Property

    ''' <summary>
    ''' Suffix for messages and titles, e.g. Restos with parTextoAux "" gives " de Restos"; any type
    ''' other than Restos or Extra gives an empty string.
    ''' </summary>
    Private Function funComplementoTitulo(Optional parTextoAux As String = "") As String
        If glfTipoLiquidacao = enuTipoLiquidacao.Restos Then
            funComplementoTitulo = " de Restos" & parTextoAux
        ElseIf glfTipoLiquidacao = enuTipoLiquidacao.Extra Then
            funComplementoTitulo = " Extraorçamentário" & parTextoAux
        Else
            funComplementoTitulo = ""
        End If
    End Function
    ''' <summary>
    ''' Maps a yes/no estorno flag to the operation, so glfOperacaoLiquidacao is never None after
    ''' this call.
    ''' </summary>
    Private Sub subSetOperacaoLiquidacao(parEstorno As Boolean)

        If parEstorno Then
            glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Estorno
        Else
            glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao
        End If

    End Sub
    Private Sub subSetFormByTipoEmpenho()

        ' The combo's ListIndex is assigned straight to the type, so the combo's item order must
        ' match the enumeration's values.
        glfTipoLiquidacao = cboIdEmpenho.ListIndex
        glfDoctoLiquidacao.SetTipoLiquidacao = glfTipoLiquidacao
        ' The document object must hold the new type before it reconfigures the form and before
        ' the labels below are refreshed.
        glfDoctoLiquidacao.ConfigFormByDoctoLiquidacao(False)
        subSetFormByOperacaoEmpenho()

    End Sub
    Private Sub subSetFormByOperacaoEmpenho()

        ' Extra is tested first, so it shows "Empenhado:" whatever the operation. Estorno only
        ' reaches its caption when not in restos anos anteriores. If no branch matches, the
        ' caption keeps its previous text.
        If glfTipoLiquidacao = enuTipoLiquidacao.Extra Then
            lblLiquidado.Caption = "Empenhado:"
        ElseIf glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao Or glfOperacaoLiquidacao = TipoOperacaoLiquidacao.None Or glfRestosAnosAnteriores Then
            lblLiquidado.Caption = "Liquidado:"
        ElseIf glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Estorno Then
            lblLiquidado.Caption = "Estornado:"
        End If

        ' Subempenho stays editable only for a non-Extra type that the caller did not preset,
        ' outside restos anos anteriores.
        If glfRestosAnosAnteriores Or glfTipoLiquidacao = enuTipoLiquidacao.Extra Or glfTipoLiquidacaoSet <> enuTipoLiquidacao.None Then
            mskNrSubempenho.Enabled = False
        Else
            mskNrSubempenho.Enabled = True
        End If

        mskNrSubempenho.Visible = Not glfRestosAnosAnteriores And glfTipoLiquidacao <> enuTipoLiquidacao.Extra


        mskdtAnoEmissao.Enabled = glfTipoLiquidacaoSet = enuTipoLiquidacao.None

        ' Only enables; this routine never disables the fuel quantity field in the other cases.
        If glfRestosAnosAnteriores Then
            txtQtCombustivel.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Loads one liquidação/estorno row into the form. With several rows the user picks one;
    ''' otherwise fields come from the container's current row. It then decides which numbers, date
    ''' and value to show, and fills the comprovado and a comprovar summaries. Any of the early
    ''' exits leaves the later fields untouched.
    ''' </summary>
    Private Sub subCarregaValores(locLiquidacoes As clsContainer, parSubempenho As Boolean)

        Dim locExisteDoctoAjuste As Boolean = False
        Dim locNrSeqLiq As Integer, locNrSeqLiqSistema As Integer, locDtLiquidacao As Date, locValor As Decimal, locSelecionouLiquidacao As Boolean, locRestosAnosAnteriores As Boolean

        Dim locDtAnoEmissao As Short, locValorliquidadoMvto As [Decimal]

        Dim locDtEmissaoEmpenho As Date

        ' A count of 1 or less skips the selection screen and reads fields directly from the
        ' container.
        If locLiquidacoes.Count > 1 Then

            glfDoctoLiquidacao.ConsultarLiquidacoes(glfTipoLiquidacao, glbDatabaseMvtoODBC, locLiquidacoes, parSubempenho, _
                                                    glfDoctoLiquidacao.funComplementoTitulo(glfTipoLiquidacao, ""), 0, 2)

            If glbItemSelect <> "" Then

                ' The selection returns its values through sequential supRetiraRetorno calls, so
                ' this read order must match the order in which the selection packs them. The
                ' trailing reads depend on the type: one for Previo/Extra, three for Restos.
                locNrSeqLiq = supRetiraRetorno()
                locNrSeqLiqSistema = supRetiraRetorno()
                locDtLiquidacao = supRetiraRetorno()
                locValor = supRetiraRetorno()
                locSelecionouLiquidacao = supRetiraRetorno()
                locRestosAnosAnteriores = supRetiraRetorno() = "S"

                subSetOperacaoLiquidacao(supRetiraRetorno() = "Sim")

                If glfTipoLiquidacao = enuTipoLiquidacao.Previo Or glfTipoLiquidacao = enuTipoLiquidacao.Extra Then
                    locExisteDoctoAjuste = supRetiraRetorno()
                ElseIf glfTipoLiquidacao = enuTipoLiquidacao.Restos Then
                    locDtAnoEmissao = supRetiraRetorno()
                    locValorliquidadoMvto = supRetiraRetorno()
                    locDtEmissaoEmpenho = supRetiraRetorno()
                End If

                ' Clears the shared selection so a later lookup does not reuse this pick; the
                ' empty-selection branch clears it too.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Else
                supSMsgBox("Não foi selecionado nenhuma Seqüência de Liquidação" & funComplementoTitulo() & ".", vbInformation)
                supVoltaCampo(txtNrEmpenho)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                Exit Sub
            End If
        Else
            locNrSeqLiq = locLiquidacoes.FieldByName("nrSequencia").AsInteger
            locNrSeqLiqSistema = locLiquidacoes.FieldByName("nrSequenciaSistema").AsInteger
            locDtLiquidacao = locLiquidacoes.FieldByName("dtMovimento").AsDate
            locValor = locLiquidacoes.FieldByName("vlMovimento").AsCurrency
            locSelecionouLiquidacao = (locLiquidacoes.FieldByName("inMovtoRestos").AsInteger <> 0)
            locRestosAnosAnteriores = locLiquidacoes.FieldByName("RestosAnosAnteriores").AsString = "S"

            If locLiquidacoes.FieldByName("idEstorno").AsString = "Sim" Then
                glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Estorno
            Else
                glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao
            End If

            ' Unlike the selection branch, every type other than Previo/Extra reads the three
            ' restos fields here, not only Restos.
            If glfTipoLiquidacao = enuTipoLiquidacao.Previo Or glfTipoLiquidacao = enuTipoLiquidacao.Extra Then
                locExisteDoctoAjuste = locLiquidacoes.FieldByName("inExisteDoctoAjuste").AsInteger <> 0
            Else
                locDtAnoEmissao = locLiquidacoes.FieldByName("dtAnoEmissao").AsInteger
                locValorliquidadoMvto = locLiquidacoes.FieldByName("LiquidadoMvto").AsCurrency
                locDtEmissaoEmpenho = locLiquidacoes.FieldByName("dtEmissaoEmpenho").AsDate
            End If
        End If

        glfRestosAnosAnteriores = locRestosAnosAnteriores

        ' For other types glfExisteDoctoAjuste keeps whatever value it held before this load.
        If glfTipoLiquidacao = enuTipoLiquidacao.Previo Or glfTipoLiquidacao = enuTipoLiquidacao.Extra Then
            glfExisteDoctoAjuste = locExisteDoctoAjuste
        End If

        subSetFormByOperacaoEmpenho()

        ' Only a non-Extra load that is not already a subempenho checks the database, and restos
        ' anos anteriores forces False. Every other case is marked as having subempenhos.
        If parSubempenho = False And glfTipoLiquidacao <> enuTipoLiquidacao.Extra Then
            glfTemSubempenho = False
            If Not glfRestosAnosAnteriores Then
                glfTemSubempenho = glfDoctoLiquidacao.funExisteSubempenhos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), 0, glbDatabaseMvtoODBC)
            End If
        Else
            glfTemSubempenho = True
        End If

        ' For PR this path runs only outside restos anos anteriores; other UFs always pass that
        ' part. It tests the form field glfSelecionouLiquidacao, not the local value just read. A
        ' liquidação shows estorno number 0 and the row's sequence as liquidação number.
        If ((glbUFPrefeitura = "PR" AndAlso glfRestosAnosAnteriores = False) OrElse glbUFPrefeitura <> "PR") AndAlso
           glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao AndAlso
           (glfTipoLiquidacao = enuTipoLiquidacao.Previo OrElse
            glfTipoLiquidacao = enuTipoLiquidacao.Restos OrElse
            glfTipoLiquidacao = enuTipoLiquidacao.Extra) AndAlso (Not glfSelecionouLiquidacao) Then

            FunAtribuirNumEstornoLiquidacao(0, locNrSeqLiq, locDtLiquidacao, locValor)

            If glfTipoLiquidacao = enuTipoLiquidacao.Restos Then
                ' Year and value are read back from the controls that
                ' FunAtribuirNumEstornoLiquidacao has just filled.
                glfDtAnoLiquidacao = Year(mskdtLiquidacao.Text)
                glfVlLiquidacao = txtValor.Text
            End If

        ElseIf ((glbUFPrefeitura = "PR" AndAlso glfRestosAnosAnteriores = False) OrElse glbUFPrefeitura <> "PR") AndAlso
           (glfTipoLiquidacao = enuTipoLiquidacao.Previo OrElse
            glfTipoLiquidacao = enuTipoLiquidacao.Extra OrElse
            (glfTipoLiquidacao = enuTipoLiquidacao.Restos AndAlso
             Not glfSelecionouLiquidacao AndAlso
             glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Estorno)) Then

            FunAtribuirNumEstornoLiquidacao(locNrSeqLiq, locNrSeqLiqSistema, locDtLiquidacao, locValor)

            If glfTipoLiquidacao = enuTipoLiquidacao.Restos Then
                glfDtAnoLiquidacao = Year(VariaveisGlobais.glbDtMovimento)
                glfVlLiquidacao = txtValor.Text

                ' For Restos the liquidação number is replaced: the empenho number with the
                ' emission year when the row came from a restos movement, else the system sequence
                ' with the year of the liquidação date.
                If locSelecionouLiquidacao = True Then
                    txtnrLiquidacao.Text = txtNrEmpenho.Text
                    glfDtAnoLiquidacao = locDtAnoEmissao
                Else
                    txtnrLiquidacao.Text = locNrSeqLiqSistema
                    glfDtAnoLiquidacao = Year(locDtLiquidacao)
                End If

            End If

            If glfTipoLiquidacao = enuTipoLiquidacao.Restos Then
                lblLiquidado.Caption = "Estornado:"
            End If

        ElseIf glfRestosAnosAnteriores Then
            ' Remaining balance, e.g. vlMovimento 1,000.00 minus LiquidadoMvto 250.00 gives 750.00
            ' to show. A result of 0 or less stops the load with a message and returns focus to
            ' the empenho field.
            glfVlLiquidacao = locValor - locValorliquidadoMvto

            If glfVlLiquidacao <= 0 Then
                supSMsgBox("Empenho sem Liquidação Restos.", vbInformation)
                supVoltaCampo(txtNrEmpenho)
                Exit Sub
            End If

            ' In this case the empenho number and emission date fill the liquidação number and
            ' date.
            FunAtribuirNumEstornoLiquidacao(0, txtNrEmpenho.Text, locDtEmissaoEmpenho, glfVlLiquidacao)

            glfDtAnoLiquidacao = Val(mskdtAnoEmissao.Text)
            glfVlLiquidacao = VBLibrary.VB6Methods.Format6(glfVlLiquidacao, "#,###,###,###,##0.00", 0, 0)
        End If

        If glfTipoLiquidacao = enuTipoLiquidacao.Restos Then
            glfSelecionouLiquidacao = False
            glfDtLiquidacao = mskdtLiquidacao.Text
        End If

        Dim rsComprovado As clsContainer

        glfTotalComprovado = 0

        ' The query filters by the liquidação number written to txtnrLiquidacao above, so the
        ' preceding branches must run first. The two booleans are mutually exclusive flags derived
        ' from the operation.
        rsComprovado = glfDoctoLiquidacao.ObterPorMovimento(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao, glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Estorno, glfTipoLiquidacao, glfExisteDoctoAjuste, Val(txtnrLiquidacao.Text), FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.Movimento), glfRestosAnosAnteriores, glbDatabaseMvtoODBC)

        If Not rsComprovado Is Nothing Then
            If Not rsComprovado.EOF Then
                ' A null vlComprovado counts as 0, and the responsible person comes from the same
                ' first row.
                glfTotalComprovado = If(IsNull(rsComprovado.Fields("vlComprovado").Value), 0, rsComprovado.Fields("vlComprovado").Value)

                SubPreencheCampoPessoaResponsavel(rsComprovado.Fields("cdPessoaResponsavel").Value, rsComprovado.Fields("dtMovimento").Value)

            ElseIf glbUFPrefeitura = "PR" AndAlso IsDate(mskdtLiquidacao.Text) Then
                SubPreencheCampoPessoaResponsavel(0, CDate(mskdtLiquidacao.FormattedText))
            End If
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao consultar o valor comprovado")
        End If

        glfVlLiquidado = txtValor.Text

        lblVlLiquidado.Caption = VBLibrary.VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)


        ' For Previo without an adjustment document the comprovado total is discarded before
        ' display.
        If (glfTipoLiquidacao = enuTipoLiquidacao.Previo) AndAlso (glfExisteDoctoAjuste = False) Then
            glfTotalComprovado = 0
        End If
        lblVlComprovado.Caption = VBLibrary.VB6Methods.Format6(glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)

        ' Example: liquidado 1,500.00 and comprovado 400.00 show 1,100.00 a comprovar.
        lblVlaComprovar.Caption = VBLibrary.VB6Methods.Format6(glfVlLiquidado - glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)

        ' This runs after the labels, so they still show the original value even when the field is
        ' reset to "0".
        If Val(txtValor.Text) <= 0 Then
            txtValor.Text = "0"
        End If

        txtQtCombustivel.Text = "0"

        If glfTipoLiquidacao = enuTipoLiquidacao.Previo Or glfTipoLiquidacao = enuTipoLiquidacao.Extra Then
            mskNrSubempenho.Enabled = False
            ' Previo/Extra take the document type from the comprovado row. Other types default to
            ' the first document type and lock the empenho key fields.
            sugPosicionaCombo(cboTipoDocumento, rsComprovado.Fields("tpDocumento").Value)
        Else
            cboTipoDocumento.ListIndex = 0
            mskdtAnoEmissao.Enabled = False
            txtNrEmpenho.Enabled = False
            SpndtAnoEmissao.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Fills estorno number, liquidação number and date, then shows the value only if the date
    ''' validates. An invalid date shows 0.00 and returns False. Without an As clause the result is
    ''' an Object holding that Boolean.
    ''' </summary>
    Private Function FunAtribuirNumEstornoLiquidacao(parNrEstorno As Double, parNrLiquidacao As Double, parDtliquidacao As Date, parValor As Decimal)

        txtnrEstorno.Text = parNrEstorno
        txtnrLiquidacao.Text = parNrLiquidacao
        mskdtLiquidacao.Text = VBLibrary.VB6Methods.Format6(parDtliquidacao, "dd/mm/yyyy", 0, 0)

        If supValidaData(mskdtLiquidacao, locDtLiquidacao) = False Then
            txtValor.Text = VBLibrary.VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)

            FunAtribuirNumEstornoLiquidacao = False
        Else
            txtValor.Text = VBLibrary.VB6Methods.Format6(parValor, "#,###,###,###,##0.00", 0, 0)
            FunAtribuirNumEstornoLiquidacao = True

        End If
    End Function
    ''' <summary>
    ''' Sender is compared with the text of the subempenho or empenho field to tell which key was
    ''' just chosen. UG stays editable only when that key differs from the one that completes the
    ''' lookup.
    ''' </summary>
    Private Sub subDesabilitaCamposAposSelecao(Sender As Object)

        mskcdUG.Enabled = ((glfTemSubempenho = True) AndAlso (Sender <> mskNrSubempenho.Text)) OrElse ((glfTemSubempenho = False) AndAlso (Sender <> txtNrEmpenho.Text))

        ' Subempenho stays editable only while empty or zero, when subempenhos exist and it was
        ' not the sender. The empenho, type and year controls then follow its state.
        mskNrSubempenho.Enabled = Val(mskNrSubempenho.Text) = 0 AndAlso glfTemSubempenho = True AndAlso (Sender <> mskNrSubempenho.Text)

        txtNrEmpenho.Enabled = mskNrSubempenho.Enabled
        lblTipoEmpenho.Enabled = txtNrEmpenho.Enabled
        cboIdEmpenho.Enabled = txtNrEmpenho.Enabled
        mskdtAnoEmissao.Enabled = txtNrEmpenho.Enabled
        SpndtAnoEmissao.Enabled = mskdtAnoEmissao.Enabled

    End Sub

#End Region

#Region "Funções de Validação"


    ''' <summary>
    ''' Due-date validation applies only when all three hold. AndAlso stops at the first false
    ''' condition, e.g. a non-nota-fiscal document is never checked for exercício or UF.
    ''' </summary>
    Private Function funValidarDataVencimento() As Boolean

        Return IsNotaFiscal() AndAlso IsExercicioValido() AndAlso IsPrefeituraMG()

    End Function

    Private Function IsNotaFiscal() As Boolean

        ' Nota fiscal is assumed to be the first entry of cboTipoDocumento.
        Return cboTipoDocumento.ListIndex = 0

    End Function

    Private Function IsExercicioValido() As Boolean

        Return glbExercicio >= 2015

    End Function

    Private Function IsPrefeituraMG() As Boolean

        Return glbUFPrefeitura = "MG"

    End Function



#End Region

End Class
