' Looks up, totals and validates the supporting documents (nota fiscal, recibo, bilhete, folha,
' diárias, diversos) that back an empenho and subempenho on this form. Each busca* function writes
' its SELECT into the shared glbSQL and opens it into the shared recordset snpDocumentos, so the
' caller reads the found row from snpDocumentos after a True result. buscaSQLDocumentos supplies a
' common table expression over all six document tables, which ObterSQLValoresToolTip and
' funBuscaValorComprovado extend to total valid and invalid values. subLimpaTela resets the
' controls and the form-level state. The date-field Leave handlers check year ranges through
' FunValidarData, and the payment-date handlers call DataPagamento and treat an empty
' locdtPagamento afterwards as "no payment found".
Imports VBLibrary.CompatibilityExtensions
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.CP
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.VariaveisGlobais
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VariaveisGlobais = GARMETIX.Financeira.CP.Aplicacao.VariaveisGlobais
Imports modUI = GARMETIX.Financeira.Utils.UI


Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUForm

    ''' <summary>
    ''' Returns True when RJ_DocumentoDiversos has at least one row for this year, empenho,
    ''' subempenho sequence, document number and UG, with idEmpenho fixed at 1. The matching rows
    ''' are left open in snpDocumentos for the caller. Year and sequence are concatenated without
    ''' quotes, so they must be numeric text.
    ''' </summary>
    Private Function buscaDocDiversos(ByVal parDtAnoEmpenho As String, ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As String, ByVal parNrDocumento As String, ByVal parCdUnidadeGestora As Integer, ByVal parDtPagamento As String) As Boolean
        '====================================================
        '    Busca um determinado documento Diversos
        '----------------------------------------------------
        Dim lbRetorno As Boolean

        glbSQL = "SELECT * FROM RJ_DocumentoDiversos"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & parDtAnoEmpenho
        ' Doubling single quotes keeps the value inside the SQL string literal. For example, 12'A
        ' becomes '12''A'.
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(parNrEmpenho, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & parNrSubEmpenho
        glbSQL = glbSQL & " AND nrDocumento = '" & Replace(parNrDocumento, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
        ' An empty payment date leaves out the filter, so a document with any payment date
        ' matches. A filled date is wrapped in # delimiters as a date literal.
        If parDtPagamento <> "" Then
            glbSQL = glbSQL & " AND dtPagamento = #" & parDtPagamento & "#"
        End If

        ' If the recordset cannot be opened, Exit Function leaves the function at its default
        ' value, False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Dynaset, glbPlataforma, snpDocumentos) Then
            lbRetorno = False
            Exit Function
        End If

        ' Not EOF means the query returned at least one row, and the recordset is positioned on
        ' the first one.
        lbRetorno = Not snpDocumentos.EOF

        buscaDocDiversos = lbRetorno
    End Function

    ''' <summary>
    ''' Same pattern as buscaDocDiversos, applied to RJ_DocumentoFolhaPagto. It has no
    ''' document-number filter, and both the month and the payment date are optional filters.
    ''' </summary>
    Private Function buscaDocFolha(ByVal parDtAnoEmpenho As String, ByVal parDtMesMovimento As String, ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As Integer, ByVal parCdUnidadeGestora As String, ByVal parDtPagamento As String) As Boolean
        '====================================================
        '    Busca um determinado documento de Folha
        '----------------------------------------------------
        Dim lbRetorno As Boolean

        glbSQL = "SELECT * FROM RJ_DocumentoFolhaPagto"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & parDtAnoEmpenho
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(parNrEmpenho, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & parNrSubEmpenho
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
        ' An empty month skips the dtMesMovimento filter, so every month of the year matches.
        If parDtMesMovimento <> "" Then
            glbSQL = glbSQL & " AND dtMesMovimento = " & parDtMesMovimento
        End If

        If parDtPagamento <> "" Then
            glbSQL = glbSQL & " AND dtPagamento = #" & parDtPagamento & "#"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Dynaset, glbPlataforma, snpDocumentos) Then
            lbRetorno = False
            Exit Function
        End If
        lbRetorno = Not snpDocumentos.EOF
        buscaDocFolha = lbRetorno
    End Function

    ''' <summary>
    ''' Overload that passes an empty payment date, so the lookup ignores dtPagamento.
    ''' </summary>
    Private Function buscaDocNotaFiscal(ByVal parAnoEmpenho As Integer, ByVal parMesMovimento As Integer, ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As Integer, ByVal parNrNota As String, ByVal parUnidadeGestora As Integer) As Boolean
        buscaDocNotaFiscal = buscaDocNotaFiscal(parAnoEmpenho, parMesMovimento, parNrEmpenho, parNrSubEmpenho, parNrNota, parUnidadeGestora, "")
    End Function

    ''' <summary>
    ''' Same pattern applied to RJ_DocumentoRecibo, keyed by nrRecibo instead of a document number.
    ''' The result is available in snpDocumentos when True.
    ''' </summary>
    Private Function buscaDocRecibo(ByVal parDtAnoEmpenho As String, ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As Integer, ByVal parNrRecibo As String, ByVal parCdUnidadeGestora As Integer, ByVal parDtPagamento As String) As Boolean
        '====================================================
        '    Busca um determinado documento de Recibo
        '----------------------------------------------------
        Dim lbRetorno As Boolean

        glbSQL = "SELECT * FROM RJ_DocumentoRecibo"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & parDtAnoEmpenho
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(parNrEmpenho, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & parNrSubEmpenho
        glbSQL = glbSQL & " AND nrRecibo = '" & Replace(parNrRecibo, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora

        If parDtPagamento <> "" Then
            glbSQL = glbSQL & " AND dtPagamento = #" & parDtPagamento & "#"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Dynaset, glbPlataforma, snpDocumentos) Then
            lbRetorno = False
            Exit Function
        End If
        lbRetorno = Not snpDocumentos.EOF
        buscaDocRecibo = lbRetorno
    End Function

    ''' <summary>
    ''' Looks up a nota fiscal in RJ_DocumentoNotaFiscal. Unlike folha, the month is always part of
    ''' the filter here. The payment-date filter is applied only when the caller passes a non-empty
    ''' date.
    ''' </summary>
    Private Function buscaDocNotaFiscal(
            ByVal parAnoEmpenho As Integer,
            ByVal parMesMovimento As Integer,
            ByVal parNrEmpenho As String,
            ByVal parNrSubEmpenho As Integer,
            ByVal parNrNota As String,
            ByVal parUnidadeGestora As Integer,
            ByVal parDtPagamento As String) As Boolean
        '====================================================
        '    Busca um determinado documento de Nota Fiscal
        '----------------------------------------------------
        Dim lbRetorno As Boolean

        glbSQL = "SELECT * FROM RJ_DocumentoNotaFiscal"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & parAnoEmpenho
        glbSQL = glbSQL & " AND dtMesMovimento = " & parMesMovimento
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(parNrEmpenho, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & parNrSubEmpenho
        glbSQL = glbSQL & " AND nrNotaFiscal = '" & Replace(parNrNota, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parUnidadeGestora
        ' The six-argument overload always passes "", so this branch runs only for callers that
        ' use this overload directly.
        If parDtPagamento <> "" Then
            glbSQL = glbSQL & " AND dtPagamento = " & parDtPagamento
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Dynaset, glbPlataforma, snpDocumentos) Then
            lbRetorno = False
            Exit Function
        End If
        lbRetorno = Not snpDocumentos.EOF
        buscaDocNotaFiscal = lbRetorno
    End Function

    ''' <summary>
    ''' Builds the hover text for the values picture: a fixed-width table with one line per document
    ''' type, showing its summed valid and invalid amounts for the empenho keys currently typed on
    ''' the form. Returns "" when the query fails.
    ''' </summary>
    Private Function funTrataMensagemTooltip() As String

        Dim loAux As AutoStringBuilder
        ' Val turns blank or non-numeric text into 0, so an empty subempenho or UG field queries
        ' with 0 instead of raising an error.
        Dim loSQL As String = ObterSQLValoresToolTip(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))
        Dim rstAux As DAORecordset
        Dim locFormat As String

        Try

            ' Column layout: the type is left-aligned in 15 characters and each value is
            ' right-aligned in 15. For example, "Recibo" is padded to 15 characters, followed by
            ' two right-aligned amounts.
            locFormat = "{0, -15} {1,15:0.00} {2,15:0.00}"

            '--- Cabeçalho
            loAux = String.Format("{0,-15} {1,15} {2,15}", "Tipo Documento", "Vlr. Válido", "Vlr. Inválido")
            ' The lines are separated by vbCr alone, which the tooltip renders as line breaks.
            loAux &= vbCr & String.Format("{0,-15} {1,15} {2,15}", "--------------", "-----------", "-------------")

            ' The early exit still passes through Finally.
            If (supConsultaSQL(loSQL, 0, glbDataBaseTCODBC, rstAux) = False) Then

                funTrataMensagemTooltip = ""
                Exit Function

            End If

            Do While Not rstAux.EOF

                ' Each data line starts with vbCr so it follows the previous line. The amounts are
                ' shown with thousands grouping and two decimals.
                loAux &= String.Format(vbCr & locFormat, rstAux.Item("tpDocumento").Value, Format6(rstAux.Item("vlValido").Value, "####,###,###,##0.00"), Format6(rstAux.Item("vlInvalido").Value, "####,###,###,##0.00"))

                rstAux.MoveNext()
            Loop

            funTrataMensagemTooltip = loAux

        Finally
            ' Closes the recordset whether the loop finished or the function exited early.
            If Not rstAux Is Nothing Then rstAux.Close()
        End Try

    End Function

    ''' <summary>
    ''' Sums vlTotal of every document marked valid (VALIDO non-zero) across all six document types
    ''' for the given empenho, subempenho, year and UG. "0" is passed to supValorSQL as the default
    ''' value. The Double result is converted to Decimal on return.
    ''' </summary>
    Private Function funBuscaValorComprovado(ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As Integer, ByVal parDtAnoEmpenho As Integer, ByVal parCdUnidadeGestora As Integer) As Decimal

        Dim ldVlTotalComprovado As Double

        ldVlTotalComprovado = supValorSQL(
            buscaSQLDocumentos & "
            Select 
              SUM(CASE WHEN det.VALIDO != 0 THEN det.vlTotal ELSE 0 END) vlValido
            From det
            Where det.nrEmpenho = '" & Replace(parNrEmpenho, "'", "''") & "'
              And det.nrSequenciaSubempenho = " & parNrSubEmpenho & "
              And det.dtAnoEmpenho = " & parDtAnoEmpenho & "
              And det.cdUnidadeGestora = " & parCdUnidadeGestora,
            0,
            glbDataBaseTCODBC,
            "vlValido",
            "0")

        Return ldVlTotalComprovado

    End Function

    ''' <summary>
    ''' Extends the shared det expression into a per-type summary: one row for each tpDocumento that
    ''' has documents, splitting vlTotal by VALIDO. For example, one recibo of 100 with VALIDO=1 and
    ''' another of 40 with VALIDO=0 produce the row Recibo 100 / 40.
    ''' </summary>
    Private Function ObterSQLValoresToolTip(ByVal parNrEmpenho As String, ByVal parNrSubEmpenho As Integer, ByVal parDtAnoEmpenho As Integer, ByVal parCdUnidadeGestora As Integer) As String

        Return buscaSQLDocumentos & "
            Select 
              tpDocumento,
              SUM(CASE WHEN det.VALIDO != 0 THEN det.vlTotal ELSE 0 END) vlValido,
              SUM(CASE WHEN det.VALIDO = 0 THEN det.vlTotal ELSE 0 END) vlInvalido
            From det
            Where det.nrEmpenho = '" & Replace(parNrEmpenho, "'", "''") & "'
              And det.nrSequenciaSubempenho = " & parNrSubEmpenho & "
              And det.dtAnoEmpenho = " & parDtAnoEmpenho & "
              And det.cdUnidadeGestora = " & parCdUnidadeGestora & "
            group by tpDocumento"


    End Function

    ''' <summary>
    ''' Returns only a WITH clause, so callers must append a SELECT right after it. The six branches
    ''' label their rows with a tpDocumento text. The recibo table's vlRecibo is aliased to vlTotal
    ''' so that all branches share the same columns. UNION ALL keeps identical rows, so every
    ''' document is counted.
    ''' </summary>
    Private Function buscaSQLDocumentos() As String
        Return "With 
              det as (
                   Select 'Bilhete' as tpDocumento, nrEmpenho, nrSequenciaSubempenho, dtAnoEmpenho, dtMesMovimento, cdUnidadeGestora, vlTotal, VALIDO from RJ_DOCUMENTOBILHETE
                 union all 
                   Select 'Diarias' as tpDocumento, nrEmpenho, nrSequenciaSubempenho, dtAnoEmpenho, dtMesMovimento, cdUnidadeGestora, vlTotal, VALIDO from RJ_DOCUMENTODIARIAS
                 union all 
                   Select 'Diversos' as tpDocumento, nrEmpenho, nrSequenciaSubempenho, dtAnoEmpenho, dtMesMovimento, cdUnidadeGestora, vlTotal, VALIDO from RJ_DOCUMENTODIVERSOS
                 union all 
                   Select 'Folha Pgto.' as tpDocumento, nrEmpenho, nrSequenciaSubempenho, dtAnoEmpenho, dtMesMovimento, cdUnidadeGestora, vlTotal, VALIDO from RJ_DOCUMENTOFOLHAPAGTO
                 union all 
                   Select 'Nota Fiscal' as tpDocumento, nrEmpenho, nrSequenciaSubempenho, dtAnoEmpenho, dtMesMovimento, cdUnidadeGestora, vlTotal, VALIDO from RJ_DOCUMENTONOTAFISCAL
                 union all 
                   Select 'Recibo' as tpDocumento, nrEmpenho, nrSequenciaSubempenho, dtAnoEmpenho, dtMesMovimento, cdUnidadeGestora, vlRecibo as vlTotal, VALIDO from RJ_DOCUMENTORECIBO
            )"
    End Function


    ''' <summary>
    ''' Switches to the tab for a document type. The uppercased input is compared with the type
    ''' constants, and an unmatched type leaves the current tab as it is. Folha loads its data
    ''' before its tab is shown.
    ''' </summary>
    Private Sub subSetarAbaValoresDocumento(ByVal parTpDocumento As String)

        Select Case parTpDocumento.ToUpper
            Case NOTA_FISCAL
                picTabs.Tab = 0

            Case RECIBO
                picTabs.Tab = 1

            Case FOLHA_PAGAMENTO
                subCarregaFolha()
                picTabs.Tab = 3

            Case BILHETE
                picTabs.Tab = 2

            Case DIVERSOS
                picTabs.Tab = 5


        End Select

    End Sub

    ''' <summary>
    ''' Clears the fields of every document tab, one routine per type.
    ''' </summary>
    Private Sub subLimpaCamposAbas()
        subLimpaNota()
        subLimpaRecibo()
        subLimpaBilhete()
        subLimpaFolha()
        subLimpaDiaria()
        subLimpaDoc()

    End Sub
    ''' <summary>
    ''' Returns the form to its initial state: invalid-document labels hidden, actions disabled,
    ''' tabs disabled until an empenho is chosen, key fields empty and editable, and the form-level
    ''' working values zeroed.
    ''' </summary>
    Private Sub subLimpaTela()
        lbDocBilheteInvalido.Visible = False
        lbDocDiariaInvalido.Visible = False
        lbDocDiversosInvalido.Visible = False
        lbDocFolhaInvalido.Visible = False
        lbDocNotaFiscalInvalido.Visible = False
        lbDocReciboInvalido.Visible = False
        '
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Consulta") = False
        picTabs.Tab = 0
        picTabs.SelectedIndex = 0
        picNotaFiscal.Select()
        picTabs.Enabled = False
        '
        mskMes.Text = Month(glbDtMovimento)
        glbMes = mskMes.Text
        mskEmpenho.Text = ""
        mskSubEmpenho.Text = ""
        lblCategoria.Caption = ""
        '
        mskMes.Enabled = True
        mskEmpenho.Enabled = True
        mskSubEmpenho.Enabled = True
        mskcdUG.Enabled = True
        ' When glbPermissaoUG is 9999, the UG field defaults to glbCdUgCriacao; otherwise it
        ' defaults to the permitted UG. Both are padded to four digits, so 12 becomes 0012.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If
        lblTlPagamentos.Text = ""
        lblVlComprovado.Text = ""
        lblVlAComprovar.Text = ""

        ' Resets the working state so that values from the previous empenho are not carried into
        ' the next one.
        locDtLiquidacao = ""
        locdtPagamento = ""
        locDtExigibilidade = ""
        locvlCalculo = 0
        locValorAnterior = 0
        locAltera = 0
        locConsultaValor = 0
        locTipoEmpenho = 0
        glbSequenciaSubEmpenho = 0
        glbNrEmpenho = ""
        glbcdUGArgumento = 0

        ' Clears the tabs first, then returns focus to the UG field.
        subLimpaCamposAbas()
        locTabAtivo = 1
        Call supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Fixes the tooltip window at 350 by 150 pixels, the same rectangle that tooltipVlr_Draw
    ''' paints into.
    ''' </summary>
    Private Sub tooltipVlr_Popup(ByVal sender As Object, ByVal e As PopupEventArgs) Handles ToolTipVlr.Popup
        Dim height As Integer
        Dim width As Integer

        width = 350
        height = 150

        ' Change the popup window's default height and width settings.
        If (height < 50) Then
            height = 50
        End If
        e.ToolTipSize = New Size(width, height)
    End Sub
    ''' <summary>
    ''' Paints the tooltip in Courier New so that the space-padded columns built by
    ''' funTrataMensagemTooltip line up.
    ''' </summary>
    Private Sub tooltipVlr_Draw(ByVal sender As Object, ByVal e As DrawToolTipEventArgs) Handles ToolTipVlr.Draw
        ' Create a new font smaller than the ToolTip's font.
        Dim smallFont As New Font("Courier New", 8)

        e.Graphics.MeasureString(e.ToolTipText, smallFont)

        ' Create a new DrawToolTipEventArgs instance passing the new ToolTip overall
        ' dimensions.
        Dim drawargs As New DrawToolTipEventArgs(e.Graphics, e.AssociatedWindow,
            e.AssociatedControl, New Rectangle(0, 0, 350, 150),
            e.ToolTipText, Me.BackColor, Me.ForeColor, smallFont)

        ' Draw the standard background and border.
        drawargs.DrawBackground()
        drawargs.DrawBorder()

        ' Draw the ToolTip text in the smaller font.
        drawargs.DrawText(TextFormatFlags.TextBoxControl)

    End Sub
    ''' <summary>
    ''' Rebuilds the text on every hover, which runs the summary query each time against the current
    ''' field values.
    ''' </summary>
    Private Sub PictureBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseHover
        ToolTipVlr.SetToolTip(PictureBox1, funTrataMensagemTooltip())
    End Sub
    ''' <summary>
    ''' Returns False when the standard date checks fail. An empty field is accepted. Otherwise the
    ''' year must lie between glbExercicio − 20 and glbExercicio: with glbExercicio = E, a year of E
    ''' − 21 or E + 1 shows a message and returns focus to the field.
    ''' </summary>
    Private Function FunValidarData(ByVal parCampo As SUMask) As Boolean

        Dim llRetorno As Boolean

        If fugValidacoesPadraoData(parCampo) = False Then

            llRetorno = False

        Else

            If String.IsNullOrEmpty(parCampo.Text) Then

                llRetorno = True

            ElseIf Year(CDate(parCampo.Text)) > glbExercicio Then

                supSMsgBox("Ano informado é maior que o exercício.", vbExclamation)
                supVoltaCampo(parCampo)
                llRetorno = False

            ElseIf Year(CDate(parCampo.Text)) < (glbExercicio - 20) Then

                supSMsgBox($"Ano informado é menor que {glbExercicio - 20}.", vbExclamation)
                supVoltaCampo(parCampo)
                llRetorno = False

            Else

                llRetorno = True

            End If

        End If

        Return llRetorno

    End Function

    ''' <summary>
    ''' Opens the calendar picker. When it returns False, focus goes back to the field.
    ''' </summary>
    Private Sub mskDataNota_ButtonClick() Handles mskDataNota.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskDataNota) = False Then
            supVoltaCampo(mskDataNota)
        End If
    End Sub

    ''' <summary>
    ''' The result is ignored because FunValidarData already shows the message and restores focus
    ''' itself.
    ''' </summary>
    Private Sub mskDataNota_Leave() Handles mskDataNota.Leave
        Call FunValidarData(mskDataNota)
    End Sub

    Private Sub mskDtComprovacaoNota_ButtonClick() Handles mskDtComprovacaoNota.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskDtComprovacaoNota) = False Then
            supVoltaCampo(mskDtComprovacaoNota)
        End If
    End Sub

    ''' <summary>
    ''' Handles a changed payment date on the nota tab. It acts only when the date is valid and
    ''' differs from the last one located, then relies on DataPagamento to set locdtPagamento.
    ''' </summary>
    Private Sub mskDtComprovacaoNota_Leave() Handles mskDtComprovacaoNota.Leave
        '==========================================
        '    Alteração na Data de Comprovação
        '------------------------------------------


        If supValidaCampo(mskDtComprovacaoNota) AndAlso FunValidarData(mskDtComprovacaoNota) Then
            If mskDtComprovacaoNota.Text <> locdtPagamento Then

                '// Alterado para carregar data anterior localizada
                If locdtPagamento = "" Then locdtPagamento = locData
                DataPagamento()

                ' If locdtPagamento is still empty after the lookup, no payment matched, so the
                ' user is told and focus returns to the date field.
                If locdtPagamento = "" Then
                    supSMsgBox("Não existe pagamento nesta Data", vbInformation)
                    supVoltaCampo(mskDtComprovacaoNota)
                End If

            End If
        End If
    End Sub

    Private Sub mskDataRecibo_ButtonClick() Handles mskDataRecibo.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskDataRecibo) = False Then
            supVoltaCampo(mskDataRecibo)
        End If
    End Sub

    Private Sub mskDataRecibo_Leave() Handles mskDataRecibo.Leave
        Call FunValidarData(mskDataRecibo)
    End Sub

    Private Sub mskDtPagamentoRecibo_ButtonClick() Handles mskDtPagamentoRecibo.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskDtPagamentoRecibo) = False Then
            supVoltaCampo(mskDtPagamentoRecibo)
        End If
    End Sub

    ''' <summary>
    ''' Same payment-date check as the nota tab, applied to the recibo date field.
    ''' </summary>
    Private Sub mskdtPagamentoRecibo_Leave() Handles mskDtPagamentoRecibo.Leave
        '==========================================
        '    Alteração na Data de Comprovação
        '------------------------------------------


        If supValidaCampo(mskDtPagamentoRecibo) AndAlso FunValidarData(mskDtPagamentoRecibo) Then
            If mskDtPagamentoRecibo.Text <> locdtPagamento Then
                '// Alterado para carregar data anterior localizada
                If locdtPagamento = "" Then locdtPagamento = locData
                DataPagamento()

                If locdtPagamento = "" Then
                    supSMsgBox("Não existe pagamento nesta Data", vbInformation)
                    supVoltaCampo(mskDtPagamentoRecibo)
                End If
            End If
        End If
    End Sub

    Private Sub mskDtSaidaBilhete_ButtonClick() Handles mskDtSaidaBilhete.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskDtSaidaBilhete) = False Then
            supVoltaCampo(mskDtSaidaBilhete)
        End If
    End Sub

    Private Sub mskDtSaidaBilhete_Leave() Handles mskDtSaidaBilhete.Leave
        Call FunValidarData(mskDtSaidaBilhete)
    End Sub

    Private Sub mskDtEmissaoBilhete_ButtonClick() Handles mskDtEmissaoBilhete.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskDtEmissaoBilhete) = False Then
            supVoltaCampo(mskDtEmissaoBilhete)
        End If
    End Sub

    Private Sub mskDtEmissaoBilhete_Leave() Handles mskDtEmissaoBilhete.Leave
        Call FunValidarData(mskDtEmissaoBilhete)
    End Sub

    Private Sub mskDtPagamentoBilhete_ButtonClick() Handles mskDtPagamentoBilhete.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskDtPagamentoBilhete) = False Then
            supVoltaCampo(mskDtPagamentoBilhete)
        End If
    End Sub

    ''' <summary>
    ''' Same payment-date check, applied to the bilhete tab.
    ''' </summary>
    Private Sub mskdtPagamentoBilhete_Leave() Handles mskDtPagamentoBilhete.Leave
        '==========================================
        '    Alteração na Data de Comprovação
        '------------------------------------------


        If supValidaCampo(mskDtPagamentoBilhete) AndAlso FunValidarData(mskDtPagamentoBilhete) Then
            If mskDtPagamentoBilhete.Text <> locdtPagamento Then

                '// Alterado para carregar data anterior localizada
                If locdtPagamento = "" Then locdtPagamento = locData
                DataPagamento()

                If locdtPagamento = "" Then
                    supSMsgBox("Não existe pagamento nesta Data", vbInformation)
                    supVoltaCampo(mskDtPagamentoBilhete)
                End If
            End If
        End If
    End Sub

    Private Sub mskDtChegadaBilhete_ButtonClick() Handles mskDtChegadaBilhete.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskDtChegadaBilhete) = False Then
            supVoltaCampo(mskDtChegadaBilhete)
        End If
    End Sub

    Private Sub mskDtChegadaBilhete_Leave() Handles mskDtChegadaBilhete.Leave
        ' Compares the dates only when the departure date is filled and the arrival date is valid.
        ' A negative day difference means arrival before departure; for example, departure on day
        ' 10 and arrival on day 9 gives −1.
        If supValidaCampo(mskDtChegadaBilhete) AndAlso FunValidarData(mskDtChegadaBilhete) AndAlso Not String.IsNullOrWhiteSpace(mskDtSaidaBilhete.Text) Then
            If (DateDiff6("d", CDate6(mskDtSaidaBilhete.Text), CDate(mskDtChegadaBilhete.Text))) < 0 Then
                supSMsgBox("Data de Chegada menor que data de saida", vbExclamation)
                supVoltaCampo(mskDtChegadaBilhete)
            End If
        End If
    End Sub

    Private Sub mskdtPagamentoFolha_ButtonClick() Handles mskdtPagamentoFolha.ButtonClick
        '======================
        '   Click no Botao
        '----------------------
        If fugMostraTelaCalendario(Me, mskdtPagamentoFolha) = False Then
            supVoltaCampo(mskdtPagamentoFolha)
        End If
    End Sub

    Private Sub mskDtSaidaDiaria_ButtonClick() Handles mskDtSaidaDiaria.ButtonClick
        '======================
        '   Click no Botao
        '----------------------

        If fugMostraTelaCalendario(Me, mskDtSaidaDiaria) = False Then
            supVoltaCampo(mskDtSaidaDiaria)
        End If
    End Sub

    Private Sub mskDtSaidaDiaria_Leave() Handles mskDtSaidaDiaria.Leave
        Call FunValidarData(mskDtSaidaDiaria)
    End Sub

    Private Sub mskDtChegadaDiaria_ButtonClick() Handles mskDtChegadaDiaria.ButtonClick

        '======================
        '   Click no Botao
        '----------------------


        If fugMostraTelaCalendario(Me, mskDtChegadaDiaria) = False Then
            supVoltaCampo(mskDtChegadaDiaria)
        End If

    End Sub

    Private Sub mskDtChegadaDiaria_Leave() Handles mskDtChegadaDiaria.Leave

        ' Same departure/arrival order check, applied to the diárias tab.
        If supValidaCampo(mskDtChegadaDiaria) AndAlso FunValidarData(mskDtChegadaDiaria) AndAlso Not String.IsNullOrWhiteSpace(mskDtSaidaDiaria.Text) Then
            If (DateDiff6("d", CDate6(mskDtSaidaDiaria.Text), CDate(mskDtChegadaDiaria.Text))) < 0 Then
                supSMsgBox("Data da Chegada menor que data da saida", vbExclamation)
                supVoltaCampo(mskDtChegadaDiaria)
            End If
        End If

    End Sub

    Private Sub mskDtPagamentoDiaria_ButtonClick() Handles mskDtPagamentoDiaria.ButtonClick

        '======================
        '   Click no Botao
        '----------------------

        If fugMostraTelaCalendario(Me, mskDtPagamentoDiaria) = False Then
            supVoltaCampo(mskDtPagamentoDiaria)
        End If

    End Sub

    ''' <summary>
    ''' Same payment-date check, applied to the diárias tab.
    ''' </summary>
    Private Sub mskdtPagamentoDiaria_Leave() Handles mskDtPagamentoDiaria.Leave
        '==========================================
        '    Alteração na Data de Comprovação
        '------------------------------------------
        If supValidaCampo(mskDtPagamentoDiaria) AndAlso FunValidarData(mskDtPagamentoDiaria) Then
            If mskDtPagamentoDiaria.Text <> locdtPagamento Then

                '// Alterado para carregar data anterior localizada
                If locdtPagamento = "" Then locdtPagamento = locData
                DataPagamento()

                If locdtPagamento = "" Then
                    supSMsgBox("Não existe pagamento nesta Data", vbInformation)
                    supVoltaCampo(mskDtPagamentoDiaria)
                End If
            End If
        End If

    End Sub

    Private Sub mskDataDoc_ButtonClick() Handles mskDataDoc.ButtonClick

        '======================
        '   Click no Botao
        '----------------------

        If fugMostraTelaCalendario(Me, mskDataDoc) = False Then
            supVoltaCampo(mskDataDoc)

        End If

    End Sub

    ''' <summary>
    ''' Applies only the year-range check from FunValidarData to the diversos document date.
    ''' </summary>
    Private Sub mskDataDoc_Leave() Handles mskDataDoc.Leave
        Call FunValidarData(mskDataDoc)
    End Sub

End Class
