' Looks up creditors (suppliers) for the credit-slip, per-diem, document, invoice and receipt tabs
' of this form. Each lookup button builds a filter in glbWhere, runs the supplier search through
' funConsultaTabela and reads the chosen code back from glbItemSelect. It then sends TAB, which
' moves focus on and so fires the field's Leave handler. The Leave handlers check the typed code
' against the Fornecedor table and fill in the name, tax number and type. Every query is limited
' to a management unit: glbCdUgCriacao when glbTipoInstituicao is 1, otherwise the number typed in
' mskcdUG. These handlers share glbWhere, glbSQL, glbItemSelect, LocControle, locAltera and
' locPrimeira.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Opens the supplier search for the credit-slip tab. LocControle is -1 while the search runs
    ''' and goes back to 0 afterwards, whatever the user picks.
    ''' </summary>
    Private Sub mskCredorBilhete_ButtonClick() Handles mskCredorBilhete.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1
        ' Limits the search to supplier types 1 and 2. For example, a state institution with
        ' glbCdUgCriacao 5 gets " idTipoFornecedor BETWEEN 1 AND 2  AND cdUnidadeGestora = 5".
        glbWhere = " idTipoFornecedor BETWEEN 1 AND 2 " 'PJ ou PF
        If glbTipoInstituicao = 1 Then 'Estadual
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        Call funConsultaTabela("Fornecedor", True)
        LocControle = 0
        ' An empty glbItemSelect means nothing was chosen, so the field keeps its value. A chosen
        ' code is copied into the field, and glbItemSelect is reset so the next lookup cannot
        ' reuse it.
        If glbItemSelect <> "" Then
            mskCredorBilhete.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCredorBilhete_Leave() Handles mskCredorBilhete.Leave
        Dim snpFornecedor As DAORecordset
        ' If focus is moving to the tab strip or to another tab's document field, validation is
        ' skipped, so the user can change tabs without being held here. This tab's own txtBilhete
        ' is not in the list.
        If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
        If Not supValidaCampo(mskCredorBilhete) Then Exit Sub

        ' With locAltera 0, a blank code clears the name and CNPJ and unlocks them for manual
        ' entry. With any other locAltera, a blank code only unlocks them and keeps what they
        ' hold. A non-blank code locks both fields, because they will be filled from the register.
        If locAltera = 0 Then
            If mskCredorBilhete.Text = "" Then
                txtRazaoBilhete.Text = ""
                mskCgcBilhete.Text = ""
                txtRazaoBilhete.Enabled = True
                mskCgcBilhete.Enabled = True
                supVoltaCampo(txtRazaoBilhete)
                Exit Sub
            Else
                txtRazaoBilhete.Enabled = False
                mskCgcBilhete.Enabled = False
            End If
        Else
            If mskCredorBilhete.Text = "" Then
                txtRazaoBilhete.Enabled = True
                mskCgcBilhete.Enabled = True
                supVoltaCampo(txtRazaoBilhete)
                Exit Sub
            Else
                txtRazaoBilhete.Enabled = False
                mskCgcBilhete.Enabled = False
            End If
        End If
        glbSQL = "SELECT nmFornecedor, nrCgcCpf, idTipoFornecedor FROM Fornecedor"
        ' Val keeps only the leading number, so "12A" queries cdFornecedor = 12 and a blank code
        ' queries 0.
        glbSQL = glbSQL & " WHERE cdFornecedor = " & Val(mskCredorBilhete.Text)
        If glbTipoInstituicao = 1 Then 'Estadual
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        ' If the query cannot be opened, the mouse pointer is restored and the fields are left as
        ' they are.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma, snpFornecedor) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' An unknown code shows a message, clears the filled-in fields and sends focus back to the
        ' code so it can be corrected.
        If snpFornecedor.EOF Then
            supSMsgBox("O Fornecedor não está cadastrado.", 0 + 16)
            txtRazaoBilhete.Text = ""
            mskCgcBilhete.Text = ""
            supVoltaCampo(mskCredorBilhete)
            snpFornecedor.Close()
        Else

            ' This tab accepts only type 2, even though the search also offers type 1. When
            ' locPrimeira is nonzero, the rejection is silent: the code is cleared, focus moves to
            ' txtBilhete and locPrimeira is set to 0. Only the first rejection is silent; later
            ' ones show the message.
            If Not snpFornecedor("idTipoFornecedor").Value = 2 Then
                If locPrimeira <> 0 Then
                    mskCredorBilhete.Text = ""
                    txtRazaoBilhete.Text = ""
                    mskCgcBilhete.Text = ""
                    txtBilhete.Enabled = True
                    supVoltaCampo(txtBilhete)
                    snpFornecedor.Close()
                    locPrimeira = 0
                    Exit Sub
                End If
                supSMsgBox("Credor deverá ser do tipo pessoa jurídica!", 0 + 16)
                txtRazaoBilhete.Text = ""
                mskCgcBilhete.Text = ""
                supVoltaCampo(mskCredorBilhete)
                snpFornecedor.Close()
                Exit Sub
            End If

            txtRazaoBilhete.Text = snpFornecedor("nmFornecedor").Value
            ' The mask is set before the text so the stored digits are laid out in the 14-digit
            ' CNPJ pattern.
            mskCgcBilhete.Mask = ("00000000/0000-00")
            mskCgcBilhete.Text = snpFornecedor("nrCGCCPF").Value
            supValidaCGC(mskCgcBilhete)
            snpFornecedor.Close()
        End If
    End Sub

    ''' <summary>
    ''' Per-diem search, filtered only by management unit, so every supplier type is listed.
    ''' </summary>
    Private Sub mskCredorDiaria_ButtonClick() Handles mskCredorDiaria.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1
        If glbTipoInstituicao = 1 Then 'Estadual
            glbWhere = " cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = " cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        Call funConsultaTabela("Fornecedor", True)
        LocControle = 0

        If glbItemSelect <> "" Then
            mskCredorDiaria.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCredorDiaria_Leave() Handles mskCredorDiaria.Leave
        Dim snpFornecedor As DAORecordset
        ' The exemptions cover the other tabs' fields and the tab strip, but not
        ' txtMatriculaDiaria on this tab.
        If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtDocumento Then Exit Sub
        If Not supValidaCampo(mskCredorDiaria) Then Exit Sub

        ' Only the name field is controlled here. It is cleared on a blank code only when
        ' locAltera is 0.
        If locAltera = 0 Then
            If mskCredorDiaria.Text = "" Then
                txtRazaoDiaria.Text = ""
                txtRazaoDiaria.Enabled = True
                supVoltaCampo(txtRazaoDiaria)
                Exit Sub
            Else
                txtRazaoDiaria.Enabled = False
            End If
        Else
            If mskCredorDiaria.Text = "" Then
                txtRazaoDiaria.Enabled = True
                supVoltaCampo(txtRazaoDiaria)
                Exit Sub
            Else
                txtRazaoDiaria.Enabled = False
            End If
        End If
        glbSQL = "SELECT nmFornecedor, nrCgcCpf FROM Fornecedor"
        glbSQL = glbSQL & " WHERE cdFornecedor = " & Val(mskCredorDiaria.Text)
        If glbTipoInstituicao = 1 Then 'Estadual
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma, snpFornecedor) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No type check is made for per-diem creditors. Any existing supplier in the unit is
        ' accepted, and only its name is shown.
        If snpFornecedor.EOF Then
            supSMsgBox("O Fornecedor não está cadastrado.", 0 + 16)
            txtRazaoDiaria.Text = ""
            supVoltaCampo(mskCredorDiaria)
            snpFornecedor.Close()
        Else
            txtRazaoDiaria.Text = snpFornecedor("nmFornecedor").Value
            snpFornecedor.Close()
        End If
    End Sub

    ''' <summary>
    ''' Document-tab search, filtered only by management unit, so all supplier types are offered.
    ''' </summary>
    Private Sub mskCredorDoc_ButtonClick() Handles mskCredorDoc.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1
        If glbTipoInstituicao = 1 Then 'Estadual
            glbWhere = " cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = " cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        Call funConsultaTabela("Fornecedor", True)
        LocControle = 0
        If glbItemSelect <> "" Then
            mskCredorDoc.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCredorDoc_Leave() Handles mskCredorDoc.Leave
        Dim snpFornecedor As DAORecordset
        If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Then Exit Sub
        If Not supValidaCampo(mskCredorDoc) Then Exit Sub

        ' With locAltera 0 and a blank code, the fields reset to the default type 1 (Pessoa
        ' Física) and open for manual entry.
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
            ' In the other branch, only locAltera = -1 with a blank code unlocks the fields. Any
            ' other nonzero locAltera locks them and goes on to the query even with a blank code,
            ' which Val turns into cdFornecedor = 0.
            If locAltera = -1 And mskCredorDoc.Text = "" Then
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
        glbSQL = "SELECT nmFornecedor, nrCgcCpf, idTipoFornecedor FROM Fornecedor"
        glbSQL = glbSQL & " WHERE cdFornecedor = " & Val(mskCredorDoc.Text)
        If glbTipoInstituicao = 1 Then 'Estadual
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma, snpFornecedor) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpFornecedor.EOF Then
            supSMsgBox("O Fornecedor não está cadastrado.", 0 + 16)
            txtRazaoDoc.Text = ""
            mskCgcDoc.Text = ""
            supVoltaCampo(mskCredorDoc)
            snpFornecedor.Close()
        Else
            txtRazaoDoc.Text = snpFornecedor("nmFornecedor").Value
            ' Types above 3 collapse to "3" (Outros). For example, idTipoFornecedor 5 shows as 3
            ' with an 11-digit mask. A value such as 0 matches none of the branches below, so the
            ' label and number keep their previous contents.
            mskTipoCredorDoc.Text = snpFornecedor("idTipoFornecedor").Value
            If snpFornecedor("idTipoFornecedor").Value > 3 Then
                mskTipoCredorDoc.Text = "3"
            End If
            If mskTipoCredorDoc.Text = "1" Then
                lblTipoCredorDoc.Caption = "Pessoa Física"
                mskCgcDoc.Mask = ("000000000-00")
                mskCgcDoc.Text = snpFornecedor("nrCGCCPF").Value
                ' The If has no body, so only what supValidaCPF does on its own takes effect. The
                ' same holds for the CNPJ check below.
                If Not supValidaCPF(mskCgcDoc) Then
                End If
            ElseIf mskTipoCredorDoc.Text = "2" Then
                lblTipoCredorDoc.Caption = "Pessoa Jurídica"
                mskCgcDoc.Mask = ("00000000/0000-00")
                mskCgcDoc.Text = snpFornecedor("nrCGCCPF").Value
                If Not supValidaCGC(mskCgcDoc) Then
                End If
            ElseIf mskTipoCredorDoc.Text = "3" Then
                lblTipoCredorDoc.Caption = "Outros"
                mskCgcDoc.Mask = ("00000000000")
                mskCgcDoc.Text = snpFornecedor("nrCGCCPF").Value
            End If
            snpFornecedor.Close()
        End If
    End Sub

    ''' <summary>
    ''' Invoice-tab search, limited to types 1 and 2 within the management unit, like the
    ''' credit-slip search.
    ''' </summary>
    Private Sub mskCredorNota_ButtonClick() Handles mskCredorNota.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1
        glbWhere = " idTipoFornecedor BETWEEN 1 AND 2 " 'PJ ou PF
        If glbTipoInstituicao = 1 Then 'Estadual
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        Call funConsultaTabela("Fornecedor", True)
        LocControle = 0
        If glbItemSelect <> "" Then
            mskCredorNota.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCredorNota_Leave() Handles mskCredorNota.Leave
        ' Exempts the other tabs' document fields and the tab strip, but not txtnrNota on this
        ' tab.
        If ActiveControl6 Is picTabs Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub

        If Not supValidaCampo(mskCredorNota) Then Exit Sub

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
            ' As on the document tab, only locAltera = -1 unlocks on a blank code. Other edit
            ' states lock the fields and still run the query.
            If locAltera = -1 And mskCredorNota.Text = "" Then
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

        glbSQL = "SELECT nmFornecedor, nrCgcCpf, idTipoFornecedor FROM Fornecedor"
        glbSQL = glbSQL & " WHERE cdFornecedor = " & Val(mskCredorNota.Text)
        If glbTipoInstituicao = 1 Then 'Estadual
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma, snpFornecedor) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpFornecedor.EOF Then
            supSMsgBox("Credor não está cadastrado.", 16)
            txtRazaoNota.Text = ""
            mskCgcNota.Text = ""
            supVoltaCampo(mskCredorNota)
            snpFornecedor.Close()
        Else
            ' Only types 1 and 2 are accepted. Any other type also clears the type field, which
            ' the document tab does not do.
            If (snpFornecedor("idTipoFornecedor").Value <> 1 And snpFornecedor("idTipoFornecedor").Value <> 2) Then
                supSMsgBox("Credor deverá ser do tipo pessoa física ou jurídica!", 16)
                txtRazaoNota.Text = ""
                mskCgcNota.Text = ""
                mskTipoCredorNota.Text = ""
                supVoltaCampo(mskCredorNota)
                snpFornecedor.Close()
                Exit Sub
            End If
            mskTipoCredorNota.Text = snpFornecedor("idTipoFornecedor").Value
            txtRazaoNota.Text = snpFornecedor("nmFornecedor").Value
            ' Masks are set here only for a new record with an empty number. The next block sets
            ' the same masks unconditionally, so the final mask always matches the type.
            If mskTipoCredorNota.Text = "1" Then
                If locAltera = 0 And mskCgcNota.Text = "" Then
                    mskCgcNota.Mask = "000000000-00"
                End If
            ElseIf mskTipoCredorNota.Text = "2" Then
                If locAltera = 0 And mskCgcNota.Text = "" Then
                    mskCgcNota.Mask = "00000000/0000-00"
                End If
            End If

            ' The type decides the mask before the number is written: 11 digits for a CPF, 14 for
            ' a CNPJ. A CNPJ value entered under the CPF mask would not fit.
            If mskTipoCredorNota.Text = "1" Then
                lblTipoCredorNota.Caption = "Pessoa Física"
                mskCgcNota.Mask = ("000000000-00")
                mskCgcNota.Text = snpFornecedor("nrCGCCPF").Value
                If Not supValidaCPF(mskCgcNota) Then
                End If

            ElseIf mskTipoCredorNota.Text = "2" Then
                lblTipoCredorNota.Caption = "Pessoa Jurídica"
                mskCgcNota.Mask = ("00000000/0000-00")
                mskCgcNota.Text = snpFornecedor("nrCGCCPF").Value
                ' The validation's return value is not tested, so a failed CNPJ check does not
                ' stop the field from being filled.
                supValidaCGC(mskCgcNota)
            End If
            snpFornecedor.Close()
        End If
    End Sub

    ''' <summary>
    ''' Receipt-tab search, filtered only by management unit, with every supplier type allowed. The
    ''' chosen code goes into mskCredorRecibo, and the TAB sent afterwards moves focus on.
    ''' </summary>
    Private Sub mskCredorRecibo_ButtonClick() Handles mskCredorRecibo.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1
        If glbTipoInstituicao = 1 Then 'Estadual
            glbWhere = " cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = " cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If
        Call funConsultaTabela("Fornecedor", True)
        LocControle = 0
        If glbItemSelect <> "" Then
            mskCredorRecibo.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

End Class
