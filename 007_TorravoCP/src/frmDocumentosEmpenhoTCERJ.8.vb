' Handles the credor, payment-date and empenho fields of the document, nota and recibo sections of
' the form. The nota and recibo credor fields have a ButtonClick that opens the Fornecedor search
' filtered by unidade gestora. The handler copies the picked code from glbItemSelect into the
' field and sends TAB. Each credor field's Leave handler then loads the fornecedor through
' buscaFornecedor, fills name, type and CGC/CPF from snpFornecedor, and closes it. An empty code
' unlocks the name, CGC and type fields for manual entry instead. State is shared through
' locAltera, LocControle and the glb* globals, and glbItemSelect is reset after each pick so a
' later search does not reuse an old value.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

#Region " Variáveis de Banco "

#End Region

#Region " Variáveis de Apoio "

#End Region

#Region " Controles "

#End Region

#Region " Arquivo FORM "
    ''' <summary>
    ''' Validates the document credor code. An empty code opens the fields for a credor typed by
    ''' hand; otherwise the fields are locked and filled from the Fornecedor record. Nothing happens
    ''' when supValidaCampo rejects the field.
    ''' </summary>
    Private Sub mskCredorDoc_Leave() Handles mskCredorDoc.Leave
        Dim Ver As Boolean

        Ver = supValidaCampo(mskCredorDoc)
        If Ver Then
            ' With locAltera = 0, an empty code resets the section to a blank Pessoa Física credor
            ' with editable name, CGC and type. Focus then moves to the name field.
            If locAltera = 0 Then
                If mskCredorDoc.Text = "" Then
                    txtRazaoDoc.Text = ""
                    mskCgcDoc.Text = ""
                    mskTipoCredorDoc.Text = "1"
                    lblTipoCredorDoc.Caption = "Pessoa Física"
                    txtRazaoDoc.Enabled = True
                    mskCgcDoc.Enabled = True
                    mskTipoCredorDoc.Enabled = True
                    snpTipoCredorDoc.Enabled = True
                    supVoltaCampo(txtRazaoDoc)
                    Exit Sub
                Else
                    txtRazaoDoc.Enabled = False
                    mskCgcDoc.Enabled = False
                    mskTipoCredorDoc.Enabled = False
                    snpTipoCredorDoc.Enabled = False
                End If
            Else
                ' When locAltera is not 0, only -1 with an empty code unlocks manual entry. Any
                ' other value locks the fields and goes on to the lookup, so an empty code there
                ' is looked up as Val("") = 0.
                If (locAltera = -1 And mskCredorDoc.Text = "") Then
                    txtRazaoDoc.Enabled = True
                    mskCgcDoc.Enabled = True
                    mskTipoCredorDoc.Enabled = True
                    snpTipoCredorDoc.Enabled = True
                    supVoltaCampo(txtRazaoDoc)
                    Exit Sub
                Else
                    txtRazaoDoc.Enabled = False
                    mskCgcDoc.Enabled = False
                    mskTipoCredorDoc.Enabled = False
                    snpTipoCredorDoc.Enabled = False
                End If
            End If

            ' buscaFornecedor leaves the record in snpFornecedor. On a miss, the name and CGC are
            ' cleared and focus returns to the code field.
            If Not buscaFornecedor(Val(mskCredorDoc.Text)) Then
                supSMsgBox("O Fornecedor não está cadastrado.", MsgBoxStyle.Critical)
                txtRazaoDoc.Text = ""
                mskCgcDoc.Text = ""
                Call supVoltaCampo(mskCredorDoc)
            Else
                txtRazaoDoc.Text = CStr(snpFornecedor("nmFornecedor").Value)
                mskTipoCredorDoc.Text = snpFornecedor("idTipoFornecedor").Value
                ' Types above 3 are all shown as 3 (Outros). For example, idTipoFornecedor 5 gives
                ' mskTipoCredorDoc "3" and the plain 11-digit mask below.
                If snpFornecedor("idTipoFornecedor").Value > 3 Then
                    mskTipoCredorDoc.Text = "3"
                End If
                If mskTipoCredorDoc.Text = "1" Then
                    lblTipoCredorDoc.Caption = "Pessoa Física"
                    ' The mask is set before the text so the stored nrCGCCPF digits fall into the
                    ' CPF layout. The validation result does not change the flow.
                    mskCgcDoc.Mask = "000000000-00"
                    mskCgcDoc.Text = CStr(snpFornecedor("nrCGCCPF").Value)
                    If Not supValidaCPF(mskCgcDoc) Then
                    End If
                ElseIf mskTipoCredorDoc.Text = "2" Then
                    lblTipoCredorDoc.Caption = "Pessoa Jurídica"
                    mskCgcDoc.Mask = "00000000/0000-00"
                    mskCgcDoc.Text = CStr(snpFornecedor("nrCGCCPF").Value)
                    If Not supValidaCGC(mskCgcDoc) Then
                    End If
                ElseIf mskTipoCredorDoc.Text = "3" Then
                    lblTipoCredorDoc.Caption = "Outros"
                    mskCgcDoc.Mask = "00000000000"
                    mskCgcDoc.Text = CStr(snpFornecedor("nrCGCCPF").Value)
                End If
            End If
            ' Closed on both the found and not-found paths. The earlier exits return before any
            ' lookup, so they have nothing to close.
            Call snpFornecedor.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the Fornecedor search restricted to types 1 and 2, matching the rule enforced in
    ''' mskCredorNota_Leave. LocControle is -1 while the search is open and is set back to 0
    ''' afterwards.
    ''' </summary>
    Private Sub mskCredorNota_ButtonClick() Handles mskCredorNota.ButtonClick

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1

        glbWhere = " idTipoFornecedor BETWEEN 1 AND 2 "
        ' glbTipoInstituicao = 1 filters on glbCdUgCriacao; otherwise the filter uses the unit
        ' typed in mskcdUG. For example, mskcdUG 12 gives " idTipoFornecedor BETWEEN 1 AND 2  AND
        ' cdUnidadeGestora = 12".
        If glbTipoInstituicao = 1 Then
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        funConsultaTabela("Fornecedor", True)

        LocControle = 0
        ' A non-empty glbItemSelect is the chosen code. It is cleared so the next search starts
        ' empty, and the TAB moves focus out so the Leave handler loads the fornecedor.
        If glbItemSelect <> "" Then
            mskCredorNota.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the document credor, except that only fornecedor types 1 and 2 are accepted, so
    ''' there is no Outros case.
    ''' </summary>
    Private Sub mskCredorNota_Leave() Handles mskCredorNota.Leave
        Dim Ver As Boolean

        Ver = supValidaCampo(mskCredorNota)
        If Ver Then
            If locAltera = 0 Then
                If mskCredorNota.Text = "" Then
                    txtRazaoNota.Text = ""
                    mskCgcNota.Text = ""
                    mskTipoCredorNota.Text = "1"
                    lblTipoCredorNota.Caption = "Pessoa Física"
                    txtRazaoNota.Enabled = True
                    mskCgcNota.Enabled = True
                    mskTipoCredorNota.Enabled = True
                    snpTipoCredorNota.Enabled = True
                    supVoltaCampo(txtRazaoNota)
                    Exit Sub
                Else
                    txtRazaoNota.Enabled = False
                    mskCgcNota.Enabled = False
                    mskTipoCredorNota.Enabled = False
                    snpTipoCredorNota.Enabled = False
                End If
            Else
                If (locAltera = -1 And mskCredorNota.Text = "") Then
                    txtRazaoNota.Enabled = True
                    mskCgcNota.Enabled = True
                    mskTipoCredorNota.Enabled = True
                    snpTipoCredorNota.Enabled = True
                    supVoltaCampo(txtRazaoNota)
                    Exit Sub
                Else
                    txtRazaoNota.Enabled = False
                    mskCgcNota.Enabled = False
                    mskTipoCredorNota.Enabled = False
                    snpTipoCredorNota.Enabled = False
                End If
            End If
            If Not buscaFornecedor(Val(mskCredorNota.Text)) Then
                supSMsgBox("Credor não está cadastrado.", MsgBoxStyle.Critical)
                txtRazaoNota.Text = ""
                mskCgcNota.Text = ""
                Call supVoltaCampo(mskCredorNota)
            Else
                ' Any other type is rejected. snpFornecedor is closed here because Exit Sub skips
                ' the close at the end.
                If (snpFornecedor("idTipoFornecedor").Value <> 1 And snpFornecedor("idTipoFornecedor").Value <> 2) Then
                    supSMsgBox("Credor deverá ser do tipo pessoa física ou jurídica!", MsgBoxStyle.Exclamation)
                    txtRazaoNota.Text = ""
                    mskCgcNota.Text = ""
                    mskTipoCredorNota.Text = ""
                    Call supVoltaCampo(mskCredorNota)
                    Call snpFornecedor.Close()
                    Exit Sub
                End If

                mskTipoCredorNota.Text = snpFornecedor("idTipoFornecedor").Value
                txtRazaoNota.Text = CStr(snpFornecedor("nmFornecedor").Value)

                ' Sets the mask only for a new entry with an empty CGC. The block after it sets
                ' the same mask for types 1 and 2 in every case.
                If mskTipoCredorNota.Text = "1" Then
                    If (locAltera = 0 And mskCgcNota.Text = "") Then
                        mskCgcNota.Mask = "000000000-00"
                    End If
                Else
                    If mskTipoCredorNota.Text = "2" Then
                        If (locAltera = 0 And mskCgcNota.Text = "") Then
                            mskCgcNota.Mask = "00000000/0000-00"
                        End If
                    End If
                End If
                If mskTipoCredorNota.Text = "1" Then
                    lblTipoCredorNota.Caption = "Pessoa Física"
                    mskCgcNota.Mask = "000000000-00"
                    mskCgcNota.Text = CStr(snpFornecedor("nrCGCCPF").Value)
                    If Not supValidaCPF(mskCgcNota) Then
                    End If
                ElseIf mskTipoCredorNota.Text = "2" Then
                    lblTipoCredorNota.Caption = "Pessoa Jurídica"
                    mskCgcNota.Mask = "00000000/0000-00"
                    mskCgcNota.Text = CStr(snpFornecedor("nrCGCCPF").Value)
                    supValidaCGC(mskCgcNota)
                End If
            End If
            Call snpFornecedor.Close()
        End If

    End Sub

    ''' <summary>
    ''' Opens the Fornecedor search for the recibo credor with only the unidade gestora filter, so a
    ''' fornecedor of any type can be picked.
    ''' </summary>
    Private Sub mskCredorRecibo_ButtonClick() Handles mskCredorRecibo.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1
        If glbTipoInstituicao = 1 Then
            glbWhere = " cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = " cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        funConsultaTabela("Fornecedor", True)

        LocControle = 0
        If glbItemSelect <> "" Then
            mskCredorRecibo.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Works like the document credor handler, with two differences. Any non-zero locAltera with an
    ''' empty code unlocks manual entry, and a failed lookup also clears the type and its caption.
    ''' </summary>
    Private Sub mskCredorRecibo_Leave() Handles mskCredorRecibo.Leave
        Dim Ver As Boolean

        Ver = supValidaCampo(mskCredorRecibo)

        If Ver Then
            If locAltera = 0 Then
                If mskCredorRecibo.Text = "" Then
                    txtRazaoRecibo.Text = ""
                    mskCgcRecibo.Text = ""
                    mskTipoFornecedor.Text = "1"
                    lblTipoFornecedor.Caption = "Pessoa Física"
                    txtRazaoRecibo.Enabled = True
                    mskCgcRecibo.Enabled = True
                    mskTipoFornecedor.Enabled = True
                    spnTipoFornecedor.Enabled = True
                    supVoltaCampo(txtRazaoRecibo)
                    Exit Sub
                Else
                    txtRazaoRecibo.Enabled = False
                    mskCgcRecibo.Enabled = False
                    mskTipoFornecedor.Enabled = False
                    spnTipoFornecedor.Enabled = False
                End If
            Else
                If mskCredorRecibo.Text = "" Then
                    txtRazaoRecibo.Enabled = True
                    mskCgcRecibo.Enabled = True
                    mskTipoFornecedor.Enabled = True
                    spnTipoFornecedor.Enabled = True
                    supVoltaCampo(txtRazaoRecibo)
                    Exit Sub
                Else
                    txtRazaoRecibo.Enabled = False
                    mskCgcRecibo.Enabled = False
                    mskTipoFornecedor.Enabled = False
                    spnTipoFornecedor.Enabled = False
                End If
            End If
            If Not buscaFornecedor(Val(mskCredorRecibo.Text)) Then
                supSMsgBox("Credor não cadastrado.", MsgBoxStyle.Critical)
                txtRazaoRecibo.Text = ""
                mskCgcRecibo.Text = ""
                mskTipoFornecedor.Text = ""
                lblTipoFornecedor.Caption = ""
                Call supVoltaCampo(mskCredorRecibo)
            Else
                txtRazaoRecibo.Text = CStr(snpFornecedor("nmFornecedor").Value)
                mskTipoFornecedor.Text = snpFornecedor("idTipoFornecedor").Value
                ' As in the document section, types above 3 collapse to 3 (Outros), which gets the
                ' unseparated 11-digit mask.
                If snpFornecedor("idTipoFornecedor").Value > 3 Then
                    mskTipoFornecedor.Text = "3"
                End If
                If mskTipoFornecedor.Text = "1" Then
                    lblTipoFornecedor.Caption = "Pessoa Física"
                    mskCgcRecibo.Mask = "000000000-00"
                    mskCgcRecibo.Text = CStr(snpFornecedor("nrCGCCPF").Value)
                    If Not supValidaCPF(mskCgcRecibo) Then
                    End If
                ElseIf mskTipoFornecedor.Text = "2" Then
                    lblTipoFornecedor.Caption = "Pessoa Jurídica"
                    mskCgcRecibo.Mask = "00000000/0000-00"
                    mskCgcRecibo.Text = CStr(snpFornecedor("nrCGCCPF").Value)
                    If Not supValidaCGC(mskCgcRecibo) Then
                    End If

                ElseIf mskTipoFornecedor.Text = "3" Then
                    lblTipoFornecedor.Caption = "Outros"
                    mskCgcRecibo.Mask = "00000000000"
                    mskCgcRecibo.Text = CStr(snpFornecedor("nrCGCCPF").Value)
                End If
            End If
            Call snpFornecedor.Close()
        End If
    End Sub

    ''' <summary>
    ''' Prefills the nota proof date with locdtPagamento outside alteration. Here Not is used
    ''' instead of the = 0 test in the handlers below; both give the same result while locAltera
    ''' holds 0 or -1.
    ''' </summary>
    Private Sub mskDtComprovacaoNota_Enter() Handles mskDtComprovacaoNota.Enter
        If Not locAltera Then
            mskDtComprovacaoNota.Text = locdtPagamento
        End If
    End Sub

    ''' <summary>
    ''' Same prefill for the bilhete payment date, with the same Not test.
    ''' </summary>
    Private Sub mskdtPagamentoBilhete_Enter() Handles mskDtPagamentoBilhete.Enter
        If Not locAltera Then
            mskDtPagamentoBilhete.Text = locdtPagamento
        End If
    End Sub

    ''' <summary>
    ''' The diária, document, folha and recibo payment dates get the same default only when
    ''' locAltera is 0. Otherwise the date already in the field is kept.
    ''' </summary>
    Private Sub mskdtPagamentoDiaria_Enter() Handles mskDtPagamentoDiaria.Enter
        If locAltera = 0 Then
            mskDtPagamentoDiaria.Text = locdtPagamento
        End If
    End Sub

    Private Sub mskDtPagamentoDoc_Enter() Handles mskDtPagamentoDoc.Enter
        If locAltera = 0 Then
            mskDtPagamentoDoc.Text = locdtPagamento
        End If
    End Sub

    Private Sub mskdtPagamentoFolha_Enter() Handles mskdtPagamentoFolha.Enter
        If locAltera = 0 Then
            mskdtPagamentoFolha.Text = locdtPagamento
        End If
    End Sub

    Private Sub mskdtPagamentoRecibo_Enter() Handles mskDtPagamentoRecibo.Enter
        If locAltera = 0 Then
            mskDtPagamentoRecibo.Text = locdtPagamento
        End If
    End Sub

    ''' <summary>
    ''' Positions and opens the empenho search, then takes the pick from glbItemSelect the same way
    ''' the credor searches do.
    ''' </summary>
    Private Sub mskEmpenho_ButtonClick() Handles mskEmpenho.ButtonClick
        ' The calendar position is the control's offset plus the form's. For example,
        ' mskEmpenho.Left 1000, Width 1500 and Me.Left 2000 give a left of 1000 + 1500 + 2000 -
        ' 700 = 3800.
        glbTopCalendario = CInt(mskEmpenho.Top + Me.Top + 1560)
        glbLeftCalendario = CInt(mskEmpenho.Left + mskEmpenho.Width + Me.Left - 700)

        ' When the computed left exceeds Screen6.Height, it is moved back by 2655.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        LocControle = -1

        ' Show(1, ...) opens the form modally, so the code below runs only after it closes, when
        ' glbItemSelect holds its result.
        CPGeral.frmParametroConsultaEmpenho.Show(1, Nothing)

        LocControle = 0
        If glbItemSelect <> "" Then
            mskEmpenho.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Discards double and single quotes by setting KeyAscii to 0, so neither character reaches the
    ''' empenho number.
    ''' </summary>
    Private Sub mskEmpenho_KeyPress(ByRef KeyAscii As Short) Handles mskEmpenho.KeyPress
        If VB6VariantMethods.Chr6(KeyAscii) = """" Then
            KeyAscii = 0
        End If

        If VB6VariantMethods.Chr6(KeyAscii) = "'" Then
            KeyAscii = 0
        End If
    End Sub

#End Region

End Class
