' Event handlers for the document fields of a form tied to one empenho (a budget commitment), used
' for the note, receipt, ticket and per-diem documents. Each lookup button sets a filter in
' glbWhere and calls modConsultaTabela.funConsultaTabela. The selected key comes back in
' glbItemSelect; the handler copies it into the field, clears glbItemSelect and sends TAB so the
' field's Leave handler validates it. Leave handlers build SQL in the shared glbSQL, read the
' ItemPadrao, ItensEmpenho, UnidadeGestora and Fornecedor tables, and fill in dependent fields. On
' a failed check they show a message and call supVoltaCampo on the field. CPF/CGC handlers choose
' the mask and the validator from the creditor-type field.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    Private Sub mskCdItemNota_ButtonClick() Handles mskCdItemNota.ButtonClick
        ' LocControle is set to -1 only while funConsultaTabela runs and is put back to 0
        ' afterwards.
        LocControle = -1

        modConsultaTabela.funConsultaTabela("ItemPadrao", True)

        LocControle = 0

        'Sugere o valor Primitivo.
        If glbItemSelect <> "" Then
            ' Clearing glbItemSelect keeps a later lookup from reusing this choice. The TAB moves
            ' focus out, so mskCdItemNota_Leave runs and loads the description.
            mskCdItemNota.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' The note description comes first from the standard item typed in mskCdItemNota. If it is
    ''' still empty after that, it is built from the ItensEmpenho rows of the current empenho. Both
    ''' sources are cut to 120 characters.
    ''' </summary>
    Private Sub mskCdItemNota_Leave() Handles mskCdItemNota.Leave
        Dim snpItemPadrao As VBLibrary.DAORecordset
        Dim snpItemEmpenho As VBLibrary.DAORecordset

        ' locDescricao is a form-level buffer that the receipt handler also uses, so it is reset
        ' before each build.
        locDescricao = ""

        If (mskCdItemNota.Text <> "") Then
            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            ' Val turns the typed code into a number, so non-numeric text gives 0 and the SQL gets
            ' a bare numeric literal.
            glbSQL = glbSQL & " WHERE cdItemPadrao = " & Val(mskCdItemNota.Text)

            ' If the recordset cannot be opened, the mouse pointer is reset and the description is
            ' left unchanged.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbsOpenSnapshot, glbPlataforma, snpItemPadrao)) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If (Not snpItemPadrao.EOF) Then
                txtDescricaoNota.Text = VB.Left(snpItemPadrao.Fields("dsItemPadrao1").Value, 120)
                snpItemPadrao.Close()
            Else
                ' An unknown code is reported and cleared, and the handler exits before the
                ' ItensEmpenho fallback runs.
                supSMsgBox("Item Padrao não cadastrado!", vbExclamation)
                mskCdItemNota.Text = ""
                snpItemPadrao.Close()
                Exit Sub
            End If
        End If

        ' The fallback only fills an empty box. It runs when no code was typed and the user left
        ' the box blank, or when the standard item's description was empty.
        If (txtDescricaoNota.Text = "") Then
            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            ' The empenho number is a quoted string with single quotes doubled. The other filters
            ' are numeric values taken through Val.
            glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idempenho = 1 And idItem = 1"
            ' The note takes the sub-empenho sequence from mskSubEmpenho, while the receipt
            ' handler uses glbSequenciaSubEmpenho.
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbsOpenSnapshot, glbPlataforma, snpItemEmpenho)) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If (Not snpItemEmpenho.EOF) Then
                ' Trimmed dsItem values are joined with no separator, so words from adjacent rows
                ' can run together. Reading stops once the text reaches 120 characters. Example:
                ' rows of 50, 50 and 50 characters give 150 after the third row, which ends the
                ' loop, and Left keeps the first 120.
                Do While (Not snpItemEmpenho.EOF)
                    locDescricao = locDescricao & Trim(snpItemEmpenho.Fields("dsItem").Value)
                    If VB6Methods.Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If
                    snpItemEmpenho.MoveNext()
                Loop
                txtDescricaoNota.Text = VB.Left(locDescricao, 120)
                snpItemEmpenho.Close()
            Else
                ' With no rows the description stays empty, and the recordset is still closed.
                snpItemEmpenho.Close()
            End If
        End If
    End Sub

    Private Sub mskCdItemRecibo_ButtonClick() Handles mskCdItemRecibo.ButtonClick
        LocControle = -1

        ' Same lookup as the note item, but the result goes to mskCdItemRecibo.
        modConsultaTabela.funConsultaTabela("ItemPadrao", True)

        LocControle = 0

        'Sugere o valor Primitivo.
        If glbItemSelect <> "" Then
            mskCdItemRecibo.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Same flow as mskCdItemNota_Leave, but it writes txtDescricaoRecibo and takes the sub-empenho
    ''' from glbSequenciaSubEmpenho.
    ''' </summary>
    Private Sub mskCdItemRecibo_Leave() Handles mskCdItemRecibo.Leave
        Dim snpItemPadrao As VBLibrary.DAORecordset
        Dim snpItemEmpenho As VBLibrary.DAORecordset

        locDescricao = ""

        If (mskCdItemRecibo.Text <> "") Then
            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL & " WHERE cdItemPadrao = " & Val(mskCdItemRecibo.Text)

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbsOpenSnapshot, glbPlataforma, snpItemPadrao)) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If (Not snpItemPadrao.EOF) Then
                txtDescricaoRecibo.Text = VB.Left(snpItemPadrao.Fields("dsItemPadrao1").Value, 120)
                snpItemPadrao.Close()
            Else
                supSMsgBox("Item Padrao não cadastrado!", vbExclamation)
                mskCdItemRecibo.Text = ""
                snpItemPadrao.Close()
                Exit Sub
            End If
        End If

        If (txtDescricaoRecibo.Text = "") Then
            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idempenho = 1 And idItem = 1"

            ' glbSequenciaSubEmpenho is joined in as it stands, without Val, so its text form goes
            ' directly into the SQL.
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbsOpenSnapshot, glbPlataforma, snpItemEmpenho)) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If (Not snpItemEmpenho.EOF) Then
                Do While (Not snpItemEmpenho.EOF)
                    locDescricao = locDescricao & Trim(snpItemEmpenho.Fields("dsItem").Value)
                    If VB6Methods.Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If
                    snpItemEmpenho.MoveNext()
                Loop
                txtDescricaoRecibo.Text = VB.Left(locDescricao, 120)
                snpItemEmpenho.Close()
            Else
                snpItemEmpenho.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The filter for the UnidadeGestora search depends on the user's permission. A glbPermissaoUG
    ''' of 9999 lists many units; any other value shows only that unit. mskcdUG_Leave also skips its
    ''' permission check for 9999.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If glbPermissaoUG = 9999 Then
            If glbTipoInstituicao = 1 Then
                ' When glbTipoInstituicao is 1, only nonzero codes below 9998 whose
                ' idFormaContabilizacao is 1 are listed, plus code 0.
                glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0 "
            Else
                glbWhere = "cdUnidadeGestora < 9998"
            End If
        Else
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        modConsultaTabela.funConsultaTabela("UnidadeGestora", True)

        ' The field is enabled and cleared before the result is read, so a search that returns
        ' nothing leaves it empty.
        mskcdUG.Enabled = True
        mskcdUG.Text = ""

        'Sugere o valor Primitivo.
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' The chosen code is padded to four digits, so 12 becomes "0012".
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' This handler checks the management unit when focus leaves the field. An empty field takes
    ''' glbCdUgCriacao. The code is then padded to four digits, range-checked, looked up in
    ''' UnidadeGestora, and checked against the institution type and the user's permission.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Dim snpUnidadeGestora As VBLibrary.DAORecordset

        If (Not supValidaCampo(mskcdUG)) Then Exit Sub

        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        ' Format after Val normalizes the text: "12" becomes "0012", and non-numeric text becomes
        ' "0000".
        mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)

        ' Codes above 9990 are rejected before any database access.
        If Val(mskcdUG.Text) > 9990 Then
            supSMsgBox("Unidade gestora inválida!", vbInformation)
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        glbSQL = "SELECT * FROM UnidadeGestora"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbsOpenSnapshot, glbPlataforma, snpUnidadeGestora)) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If (snpUnidadeGestora.EOF) Then
            supSMsgBox("Unidade Gestora não cadastrada!", vbInformation)
            snpUnidadeGestora.Close()
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If
        ' The description and glbcdUGArgumento are set before the last two checks, so they keep
        ' this code even when the checks then reject it.
        mskcdUG.Description = snpUnidadeGestora.Fields("dsUnidadeGestora").Value
        glbcdUGArgumento = Val(mskcdUG.Text)
        ' For glbTipoInstituicao 1 the unit must have idFormaContabilizacao 1, the same condition
        ' the lookup filter applies.
        If glbTipoInstituicao = 1 And (snpUnidadeGestora.Fields("idFormaContabilizacao").Value <> 1) Then
            supSMsgBox("Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!", vbInformation)
            snpUnidadeGestora.Close()
            supVoltaCampo(mskcdUG)
        Else
            snpUnidadeGestora.Close()
            ' The permission check runs after the recordset is closed. It applies only when
            ' glbPermissaoUG is not 9999, and then the code must equal glbPermissaoUG exactly.
            If (glbPermissaoUG <> 9999) And (Val(mskcdUG.Text) <> glbPermissaoUG) Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbInformation)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub mskCgcBilhete_Leave() Handles mskCgcBilhete.Leave

        mskCgcBilhete.Text = mskCgcBilhete.Text

        ' A value of 0, which includes empty text and all zeros, is treated as no CGC and cleared,
        ' so it skips validation.
        If (Val(mskCgcBilhete.Text) = 0) Then
            mskCgcBilhete.Text = ""
        End If

        If Not supValidaCampo(mskCgcBilhete) Then
            Exit Sub
        End If

        If supCampoPreenchido(mskCgcBilhete) Then
            If Trim(mskCgcBilhete.Text) = "" Then Exit Sub

            ' The CGC mask is applied only once a non-empty value is known to be present, just
            ' before validation.
            mskCgcBilhete.Mask = "00000000/0000-00"

            If Not supValidaCGC(mskCgcBilhete) Then
                supSMsgBox("CGC inválido!", vbCritical)
                supVoltaCampo(mskCgcBilhete)
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validation depends on mskTipoCredorDoc: "1" applies the CPF mask and check, "2" the CGC mask
    ''' and check, and any other value skips validation. supValidaCampo is called only inside those
    ''' branches.
    ''' </summary>
    Private Sub mskCgcDoc_Leave() Handles mskCgcDoc.Leave

        mskCgcDoc.Text = mskCgcDoc.Text

        If (Val(mskCgcDoc.Text) = 0) Then
            mskCgcDoc.Text = ""
        End If

        If supCampoPreenchido(mskCgcDoc) Then

            If Trim(mskCgcDoc.Text) = "" Then Exit Sub

            If mskTipoCredorDoc.Text = "1" Then
                If Not supValidaCampo(mskCgcDoc) Then
                    Exit Sub
                End If

                mskCgcDoc.Mask = "000000000-00"

                If Not supValidaCPF(mskCgcDoc) Then
                    supSMsgBox("CPF inválido!", vbCritical)
                    supVoltaCampo(mskCgcDoc)
                    Exit Sub
                End If

            ElseIf mskTipoCredorDoc.Text = "2" Then
                If Not supValidaCampo(mskCgcDoc) Then
                    Exit Sub
                End If

                mskCgcDoc.Mask = "00000000/0000-00"

                If Not supValidaCGC(mskCgcDoc) Then
                    supSMsgBox("CGC inválido!", vbCritical)
                    supVoltaCampo(mskCgcDoc)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub mskCgcNota_Leave() Handles mskCgcNota.Leave
        mskCgcNota.Text = mskCgcNota.Text

        If (Val(mskCgcNota.Text) = 0) Then
            mskCgcNota.Text = ""
        End If

        ' Unlike mskCgcDoc_Leave, the note field goes through supValidaCampo once before the
        ' creditor-type branch and once inside it.
        If Not supValidaCampo(mskCgcNota) Then
            Exit Sub
        End If

        If supCampoPreenchido(mskCgcNota) Then
            If Trim(mskCgcNota.Text) = "" Then Exit Sub

            If mskTipoCredorNota.Text = "1" Then

                If Not supValidaCampo(mskCgcNota) Then
                    Exit Sub
                End If

                mskCgcNota.Mask = "000000000-00"

                If Not supValidaCPF(mskCgcNota) Then
                    supSMsgBox("CPF inválido!", vbCritical)
                    supVoltaCampo(mskCgcNota)
                    Exit Sub
                End If

            ElseIf mskTipoCredorNota.Text = "2" Then
                If Not supValidaCampo(mskCgcNota) Then
                    Exit Sub
                End If

                mskCgcNota.Mask = "00000000/0000-00"

                If Not supValidaCGC(mskCgcNota) Then
                    supSMsgBox("CGC inválido!", vbCritical)
                    supVoltaCampo(mskCgcNota)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub mskCgcRecibo_Leave() Handles mskCgcRecibo.Leave
        ' The receipt CGC returns at once when supCampoPreenchido is false, before the
        ' zero-clearing that the other CGC handlers do first. The type comes from
        ' mskTipoFornecedor.
        If Not supCampoPreenchido(mskCgcRecibo) Then Exit Sub

        mskCgcRecibo.Text = mskCgcRecibo.Text

        If (Val(mskCgcRecibo.Text) = 0) Then
            mskCgcRecibo.Text = ""
        End If

        If Trim(mskCgcRecibo.Text) = "" Then Exit Sub

        If mskTipoFornecedor.Text = "1" Then
            If Not supValidaCampo(mskCgcRecibo) Then
                Exit Sub
            End If

            mskCgcRecibo.Mask = "000000000-00"

            If Not supValidaCPF(mskCgcRecibo) Then
                supSMsgBox("CPF inválido!", vbCritical)
                supVoltaCampo(mskCgcRecibo)
                Exit Sub
            End If
        ElseIf mskTipoFornecedor.Text = "2" Then
            If Not supValidaCampo(mskCgcRecibo) Then
                Exit Sub
            End If

            mskCgcRecibo.Mask = "00000000/0000-00"

            If Not supValidaCGC(mskCgcRecibo) Then
                supSMsgBox("CGC inválido!", vbCritical)
                supVoltaCampo(mskCgcRecibo)
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Fornecedor search for the ticket creditor is limited to idTipoFornecedor 1 or 2. It is
    ''' also limited to glbCdUgCriacao when glbTipoInstituicao is 1, and to the typed unit
    ''' otherwise.
    ''' </summary>
    Private Sub mskCredorBilhete_ButtonClick() Handles mskCredorBilhete.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        LocControle = -1

        glbWhere = " idTipoFornecedor BETWEEN 1 AND 2 "

        If glbTipoInstituicao = 1 Then
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & glbCdUgCriacao

        Else
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        modConsultaTabela.funConsultaTabela("Fornecedor", True)

        LocControle = 0

        'Sugere o valor Primitivo.
        If glbItemSelect <> "" Then
            mskCredorBilhete.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' An empty creditor code unlocks the name and CGC boxes for manual entry; only when locAltera
    ''' is 0 are they also cleared. A filled code locks them and loads the supplier through
    ''' buscaFornecedor into snpFornecedor, which is closed on every path after that call.
    ''' </summary>
    Private Sub mskCredorBilhete_Leave() Handles mskCredorBilhete.Leave
        If Not supValidaCampo(mskCredorBilhete) Then Exit Sub

        If locAltera = 0 Then
            If mskCredorBilhete.Text = "" Then
                txtRazaoBilhete.Text = ""
                mskCgcBilhete.Text = ""
                txtRazaoBilhete.Enabled = True
                mskCgcBilhete.Enabled = True

                supVoltaCampo(txtRazaoBilhete)
                Exit Sub
            End If

            txtRazaoBilhete.Enabled = False
            mskCgcBilhete.Enabled = False
        Else
            If mskCredorBilhete.Text = "" Then
                txtRazaoBilhete.Enabled = True
                mskCgcBilhete.Enabled = True
                supVoltaCampo(txtRazaoBilhete)

                Exit Sub
            End If

            txtRazaoBilhete.Enabled = False
            mskCgcBilhete.Enabled = False
        End If

        If (Not buscaFornecedor(Val(mskCredorBilhete.Text))) Then
            supSMsgBox("O Fornecedor não está cadastrado.", vbCritical)
            txtRazaoBilhete.Text = ""
            mskCgcBilhete.Text = ""
            supVoltaCampo(mskCredorBilhete)
            snpFornecedor.Close()

            Exit Sub
        End If


        ' Only idTipoFornecedor 2 is accepted. While locPrimeira is set, a wrong type is cleared
        ' quietly and focus moves to txtBilhete; locPrimeira is then reset, so later wrong types
        ' show the error.
        If snpFornecedor.Fields("idTipoFornecedor").Value <> 2 Then
            If locPrimeira Then
                mskCredorBilhete.Text = ""
                txtRazaoBilhete.Text = ""
                mskCgcBilhete.Text = ""
                txtBilhete.Enabled = True
                supVoltaCampo(txtBilhete)
                snpFornecedor.Close()
                locPrimeira = 0
            Else
                supSMsgBox("Credor deverá ser do tipo pessoa jurídica!", vbCritical)
                txtRazaoBilhete.Text = ""
                mskCgcBilhete.Text = ""
                supVoltaCampo(mskCredorBilhete)
                snpFornecedor.Close()
            End If

            Exit Sub

        End If

        txtRazaoBilhete.Text = snpFornecedor.Fields("nmFornecedor").Value


        ' The CGC mask is set before nrCGCCPF is assigned, so the stored number is shown in the
        ' formatted layout. The result of supValidaCGC is not checked here.
        mskCgcBilhete.Mask = "00000000/0000-00"
        mskCgcBilhete.Text = snpFornecedor.Fields("nrCGCCPF").Value

        supValidaCGC(mskCgcBilhete)

        snpFornecedor.Close()
    End Sub

    ''' <summary>
    ''' The per-diem creditor search filters only by unit, with no supplier-type limit.
    ''' </summary>
    Private Sub mskCredorDiaria_ButtonClick() Handles mskCredorDiaria.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        LocControle = -1


        If glbTipoInstituicao = 1 Then
            glbWhere = " cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = " cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        modConsultaTabela.funConsultaTabela("Fornecedor", True)

        LocControle = 0

        'Sugere o valor Primitivo.
        If glbItemSelect <> "" Then
            mskCredorDiaria.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as mskCredorBilhete_Leave, but only txtRazaoDiaria is filled and there is no
    ''' supplier-type check.
    ''' </summary>
    Private Sub mskCredorDiaria_Leave() Handles mskCredorDiaria.Leave

        If Not supValidaCampo(mskCredorDiaria) Then Exit Sub

        If locAltera = 0 Then
            If mskCredorDiaria.Text = "" Then
                txtRazaoDiaria.Text = ""
                txtRazaoDiaria.Enabled = True
                supVoltaCampo(txtRazaoDiaria)
                Exit Sub
            End If

            txtRazaoDiaria.Enabled = False
        Else
            If mskCredorDiaria.Text = "" Then
                txtRazaoDiaria.Enabled = True
                supVoltaCampo(txtRazaoDiaria)
                Exit Sub
            End If

            txtRazaoDiaria.Enabled = False
        End If

        ' If buscaFornecedor fails, the name is cleared, focus goes back to the code field and
        ' snpFornecedor is closed.
        If (Not buscaFornecedor(Val(mskCredorDiaria.Text))) Then
            supSMsgBox("O Fornecedor não está cadastrado.", vbCritical)
            txtRazaoDiaria.Text = ""
            supVoltaCampo(mskCredorDiaria)
            snpFornecedor.Close()

            Exit Sub
        End If

        txtRazaoDiaria.Text = snpFornecedor.Fields("nmFornecedor").Value

        snpFornecedor.Close()
    End Sub

    ''' <summary>
    ''' The document creditor lookup uses the same unit-only filter as the per-diem lookup and
    ''' returns its choice into mskCredorDoc.
    ''' </summary>
    Private Sub mskCredorDoc_ButtonClick() Handles mskCredorDoc.ButtonClick
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        LocControle = -1


        If glbTipoInstituicao = 1 Then
            glbWhere = " cdUnidadeGestora = " & glbCdUgCriacao
        Else
            glbWhere = " cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        modConsultaTabela.funConsultaTabela("Fornecedor", True)

        LocControle = 0

        'Sugere o valor Primitivo.
        If glbItemSelect <> "" Then
            mskCredorDoc.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub
End Class
