' Handles enter, leave and mouse-up events for the numeric fields of the external-entity payment
' form: dependants, gross, advance, IRRF bases, individual contribution, deductions and discounts.
' Enter handlers strip the display mask with supTiraMascara. For gross, other-company base and
' individual contribution, they first store the current value in a glf...Ant global. Leave
' handlers validate with supValidaCampo, fill empty text with zero, and recalculate only when the
' value differs from the stored one, asking for confirmation when that stored value was nonzero.
' Every handler sends runtime errors, such as a failed CDbl, to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador

    Public Sub txtnrDependentes_Leave()

        On Error GoTo error_Renamed

        ' Invalid input stops here without recalculating, and an empty field is then treated as
        ' zero dependants.
        If Not supValidaCampo(Me.txtnrDependentes) Then Exit Sub
        If Me.txtnrDependentes.Text = "" Then Me.txtnrDependentes.Text = "0"

        ' The count is written to glcDependentesIRRF before the change check, so it is updated
        ' even when no recalculation follows.
        glcDependentesIRRF = CShort(Me.txtnrDependentes.Text)

        ' glfNrDependentesAnt holds the earlier count, and an unchanged value ends the handler
        ' without prompting.
        If CDbl(Me.txtnrDependentes.Text) = glfNrDependentesAnt Then
            Exit Sub
        End If

        ' After the exit above, the empty branch is taken only when the earlier count was zero, so
        ' a first entry recalculates without asking. Otherwise the user must confirm, and answer 7
        ' (No in a Yes/No box) leaves the totals as they were.
        If (CDbl(Me.txtnrDependentes.Text) = glfNrDependentesAnt) Or (glfNrDependentesAnt = 0) Then

        Else
            If supFMsgBox("Confirma o Recálculo dos Valores?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, 0) = 7 Then Exit Sub
        End If

        Call calculaLiquido()

        Exit Sub
error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtnrDependentes_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo error_Renamed

        ' The selection is cleared only in the desktop environment, reaching the control
        ' late-bound through CObj and its TextBox member.
        If supAmbienteDesktop Then

            CObj(Me.txtnrDependentes).TextBox.SelLength = 0
        End If

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlAdiantamento_Enter()

        On Error GoTo error_Renamed

        ' The mask is removed on entry so the user edits the bare number; the matching Leave
        ' handler validates it again.
        Me.txtvlAdiantamento.Text = supTiraMascara(Me.txtvlAdiantamento.Text, glfRetorno)
        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlAdiantamento_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtvlAdiantamento) Then Exit Sub
        ' Defaults use a comma decimal separator, matching the other fields' "0,00".
        If Me.txtvlAdiantamento.Text = "" Then Me.txtvlAdiantamento.Text = "0,00"

        ' For a rural producer, the net field is first overwritten with the gross amount formatted
        ' to two places, and calculaValorLiquido then works from that.
        If glfProdutorRural = True Then Me.txtvlLiquido.Text = VB6Methods.Format6(Me.txtVlBruto.Text, "0.00", 0, 0)

        Call calculaValorLiquido()


        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlAdiantamento_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo error_Renamed

        If supAmbienteDesktop Then CObj(Me.txtvlAdiantamento).TextBox.SelLength = 0

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBaseIRRFAtual_Enter()

        On Error GoTo error_Renamed

        Me.txtvlBaseIRRFAtual.Text = supTiraMascara(Me.txtvlBaseIRRFAtual.Text, glfRetorno)
        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBaseIRRFAtual_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtvlBaseIRRFAtual) Then Exit Sub
        ' This base is only validated and defaulted; nothing is recalculated from it here.
        If Me.txtvlBaseIRRFAtual.Text = "" Then Me.txtvlBaseIRRFAtual.Text = "0,00"

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBaseIRRFOutros_Enter()

        On Error GoTo error_Renamed

        Me.txtvlBaseIRRFOutros.Text = supTiraMascara(Me.txtvlBaseIRRFOutros.Text, glfRetorno)
        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBaseIRRFOutros_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtvlBaseIRRFOutros) Then Exit Sub
        If Me.txtvlBaseIRRFOutros.Text = "" Then Me.txtvlBaseIRRFOutros.Text = "0,00"

        ' Focus moves to tab 3 when the materials expense field is enabled, otherwise to tab 4.
        If Me.mskvlDespesasMateriais.Enabled = True Then
            TrocaTab(Me.picTabs, 3)
        Else
            TrocaTab(Me.picTabs, 4)
        End If

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBaseOutrasEmp_Enter()

        On Error GoTo error_Renamed

        ' Empty text becomes "0" so CDbl has a number to convert. The previous value is taken
        ' before the mask is stripped, so Leave compares against what was displayed.
        If Me.txtvlBaseOutrasEmp.Text = "" Then Me.txtvlBaseOutrasEmp.Text = "0"
        glfVlBaseOutrasEmpresasAnt = CDbl(Me.txtvlBaseOutrasEmp.Text)

        Me.txtvlBaseOutrasEmp.Text = supTiraMascara(Me.txtvlBaseOutrasEmp.Text, glfRetorno)
        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBaseOutrasEmp_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtvlBaseOutrasEmp) Then Exit Sub
        If Me.txtvlBaseOutrasEmp.Text = "" Then Me.txtvlBaseOutrasEmp.Text = "0,00"

        If glfVlBaseOutrasEmpresasAnt = CDbl(Me.txtvlBaseOutrasEmp.Text) Then
            Exit Sub
        End If

        If (glfVlBaseOutrasEmpresasAnt = CDbl(Me.txtvlBaseOutrasEmp.Text)) Or (glfVlBaseOutrasEmpresasAnt = 0) Then

        Else
            If supFMsgBox("Confirma o Recálculo dos Valores?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, 0) = 7 Then Exit Sub
        End If

        ' The contribution discount is zeroed so CalculaDescContrib(False) recomputes it from the
        ' new base instead of keeping the old amount.
        Me.txtVlDescontoContrib.Text = "0"

        Call CalculaDescContrib(False)


        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBaseOutrasEmp_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo error_Renamed

        If supAmbienteDesktop Then CObj(Me.txtvlBaseOutrasEmp).TextBox.SelLength = 0

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBruto_Enter()

        On Error GoTo error_Renamed

        If Me.txtVlBruto.Text = "" Then Me.txtVlBruto.Text = "0"
        ' Recorded here so txtvlBruto_Leave can tell whether the gross actually changed.
        glfVlBrutoAnt = CDbl(Me.txtVlBruto.Text)

        Me.txtVlBruto.Text = supTiraMascara(Me.txtVlBruto.Text, glfRetorno)

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBruto_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtVlBruto) Then Exit Sub
        If Me.txtVlBruto.Text = "" Then Me.txtVlBruto.Text = "0,00"
        ' Example: gross was 1000 on entry and is now 1200. The values differ and the previous one
        ' is nonzero, so confirmation is shown. Had it been 0, calculaLiquido would run directly.
        If glfVlBrutoAnt = CDbl(Me.txtVlBruto.Text) Then Exit Sub

        If (glfVlBrutoAnt = CDbl(Me.txtVlBruto.Text)) Or (glfVlBrutoAnt = 0) Then

        Else
            If supFMsgBox("Confirma o Recálculo dos Valores?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, 0) = 7 Then Exit Sub
        End If

        Call calculaLiquido()

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlBruto_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo error_Renamed

        If supAmbienteDesktop Then CObj(Me.txtVlBruto).TextBox.SelLength = 0

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlContribuicaoIndividual_Enter()

        On Error GoTo error_Renamed

        If Me.txtvlContribuicaoIndividual.Text = "" Then Me.txtvlContribuicaoIndividual.Text = "0"
        glfVlContribuicaoIndividualAnt = CDbl(Me.txtvlContribuicaoIndividual.Text)

        Me.txtvlContribuicaoIndividual.Text = supTiraMascara(Me.txtvlContribuicaoIndividual.Text, glfRetorno)

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlContribuicaoIndividual_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtvlContribuicaoIndividual) Then Exit Sub
        If Me.txtvlContribuicaoIndividual.Text = "" Then Me.txtvlContribuicaoIndividual.Text = "0,00"

        ' The same unchanged, first-entry and confirm rule as for gross, written as one If/ElseIf
        ' chain.
        If CDbl(Me.txtvlContribuicaoIndividual.Text) = glfVlContribuicaoIndividualAnt Then
            Exit Sub
        ElseIf (CDbl(Me.txtvlContribuicaoIndividual.Text) = glfVlContribuicaoIndividualAnt) Or (glfVlContribuicaoIndividualAnt = 0) Then
        Else
            If supFMsgBox("Confirma o Recálculo dos Valores?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, 0) = 7 Then Exit Sub
        End If

        Call calculaLiquido()

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlContribuicaoIndividual_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo error_Renamed

        If supAmbienteDesktop Then CObj(Me.txtvlContribuicaoIndividual).TextBox.SelLength = 0

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlDeducoesFrete_Enter()

        On Error GoTo error_Renamed

        Me.txtvlDeducoesFrete.Text = supTiraMascara(Me.txtvlDeducoesFrete.Text, glfRetorno)
        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlDeducoesFrete_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtvlDeducoesFrete) Then Exit Sub
        If Me.txtvlDeducoesFrete.Text = "" Then Me.txtvlDeducoesFrete.Text = "0,00"

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlDeducoesMateriais_Enter()

        On Error GoTo error_Renamed

        Me.txtvlDeducoesMateriais.Text = supTiraMascara(Me.txtvlDeducoesMateriais.Text, glfRetorno)
        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtvlDeducoesMateriais_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtvlDeducoesMateriais) Then Exit Sub
        If Me.txtvlDeducoesMateriais.Text = "" Then Me.txtvlDeducoesMateriais.Text = "0,00"

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtVlDescontoContrib_Leave()
        ' rsr is opened only in the INSS lookup branch and closed on each path that reads it.
        Dim rsr As DAORecordset

        On Error GoTo error_Renamed

        ' A valid payment date, used to pick the INSS month, and a nonblank payment sequence are
        ' required; without them the field is left unchecked.
        If Not supValidaCampo(Me.mskDtPagamento) Then Exit Sub
        If Not supValidaCampo(Me.txtVlDescontoContrib) Then Exit Sub
        If Trim(Me.msksqPagamento.Text) = "" Then Exit Sub

        ' A typed "0" is normalized to "0,00" as well as empty text.
        If Me.txtVlDescontoContrib.Text = "" Or Me.txtVlDescontoContrib.Text = "0" Then Me.txtVlDescontoContrib.Text = "0,00"

        If glfAliquotaDescContrib = 0 Then
            ' The rate is cached in glfAliquotaDescContrib. Val yields 0 for a non-numeric lookup
            ' result, which keeps the cache empty so the lookup repeats on the next leave.
            glfAliquotaDescContrib = CDbl(Val(BuscaDescricao("EntidadeExternaFormaPagamento", Me.mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaDescontoContribuicao", "")))
        End If

        ' The ceiling is read from the INSS table only for person-type payment forms and only
        ' while none is cached.
        If (glfVlTetoINSS = 0) And (glfCdFormaPagamentoPessoaFisica = True) Then
            ' The payment date is reduced to mm/yyyy, prefixed with "01/" and rewritten as
            ' mm/dd/yyyy inside # delimiters, matching the first day of the payment month. TOP 1
            ' with sqIntervalo descending keeps the last interval. If the recordset cannot be
            ' created, the pointer is reset and the handler exits.
            If Not supCreateRecordset("SELECT TOP 1 * FROM INSS " & "WHERE DtReferencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(Me.mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & " ORDER BY sqIntervalo DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.shSQLIndependente, glbPlataforma, rsr) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With no INSS rows for that month, the recordset is closed and the whole form is
            ' cleared through LimpaForm.
            If rsr.EOF Then
                supSMsgBox("Tabela de INSS não cadastrada.", MsgBoxStyle.Exclamation)

                rsr.Close()

                LimpaForm()
                Exit Sub
            End If

            ' The last interval's upper bound is the ceiling, and the maximum discount is that
            ' percentage of it. For example, a ceiling of 2000 and a rate of 10 give 200.
            glfVlTetoINSS = rsr("VlFinalIntervalo").Value
            glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100

            rsr.Close()
        Else
            ' Otherwise the ceiling comes from mskvlBrutoINSS, with blank meaning 0. The maximum
            ' is only derived when not already cached, so an earlier maximum is kept.
            If Trim(Me.mskvlBrutoINSS.Text) = "" Then
                glfVlTetoINSS = 0
            Else

                glfVlTetoINSS = CDbl(Me.mskvlBrutoINSS.Text)
            End If

            If glfVlDescontoContribMax = 0 Then
                glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
            End If
        End If

        ' An empty glfTPRzSocial counts as "0", and the ceiling check below is skipped for "0".
        If glfTPRzSocial = "" Then glfTPRzSocial = "0"

        ' With a maximum of 200, entering 250 is rejected and focus goes back to the field through
        ' supVoltaCampo without any recalculation.
        If (CDbl(Me.txtVlDescontoContrib.Text) > glfVlDescontoContribMax) And (glfTPRzSocial <> "0") Then
            supSMsgBox("Valor não pode ser superior ao percentual aplicado ao Teto da tabela INSS.", MsgBoxStyle.Exclamation)
            supVoltaCampo(Me.txtVlDescontoContrib)
            Exit Sub
        End If

        If glfVlDescontoContribAnt = CDbl(Me.txtVlDescontoContrib.Text) Then
            Exit Sub
        End If

        If (glfVlDescontoContribAnt = CDbl(Me.txtVlDescontoContrib.Text)) Or (glfVlDescontoContribAnt = 0) Then
        Else
            If supFMsgBox("Confirma o Recálculo dos Valores?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, 0) = 7 Then Exit Sub
        End If

        ' A positive discount is spread through CalculaDescContrib(False). Zero instead clears
        ' glfVlDescontoContribAnt, so the next nonzero entry recalculates without confirmation,
        ' and calculaLiquido recomputes the net.
        If CDbl(Me.txtVlDescontoContrib.Text) > 0 Then
            Call CalculaDescContrib(False)
        Else
            glfVlDescontoContribAnt = 0

            Call calculaLiquido()
        End If

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtVlDescontoContrib_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo error_Renamed

        If supAmbienteDesktop Then CObj(Me.txtVlDescontoContrib).TextBox.SelLength = 0

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtVlDescontoRAT_Leave()

        On Error GoTo error_Renamed

        If Not supValidaCampo(Me.txtVlDescontoRAT) Then Exit Sub
        ' Only validation and the zero default apply here; no recalculation is triggered.
        If Me.txtVlDescontoRAT.Text = "" Then Me.txtVlDescontoRAT.Text = "0,00"

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub txtVlDescontoRAT_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        On Error GoTo error_Renamed

        If supAmbienteDesktop Then CObj(Me.txtVlDescontoRAT).TextBox.SelLength = 0

        Exit Sub

error_Renamed:
        supTrataErro(Err, Nothing)
    End Sub
End Class
