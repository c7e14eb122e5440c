' Maintains one administrative or judicial process record per employer registration
' (glbTpInscricao/glbNrInscricao), plus its suspension-code rows edited in a grid. Choosing a
' process type and number runs txtNrProcesso_Leave or the lookup button, and then
' LocalizarRegistro, which loads the header fields and, through CarregaGrid, the grid rows. It
' also records whether the key is new in glfLogRegistroNovo. Saving validates the form, then in
' one transaction writes the header, deletes grid rows the user removed (their IDs are collected
' in glfIdExcluidos) and writes the remaining rows. Saving and deleting check references across
' every company database for the registration, writing any blocking references to a text report.
' After a successful save or delete, eSocial layout events are queued.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary.modSUGRID
Imports SULibrary.modSUPRINT
Imports SUControls
Imports GARMETIX.eSocial.Layouts.Chaves.GP


''' <summary>
''' Controller bound to the form passed to its constructor. Its state lives in the module-level
''' fields below, so handlers must run in the order the form drives them: key fields first, then
''' detail fields, then save.
''' </summary>
Public Class clrProcessoAdministrativoJudicial
    Inherits SUControlador

    ''' <summary>
    ''' Recordset shared by LocalizarRegistro and txtNrProcesso_Leave. Each opens it with a query on
    ''' the registration plus type and number, and closes it when done.
    ''' </summary>
    Dim snpProcessoAdmJud as DAORecordset
    ''' <summary>
    ''' Validator/lookup helper created in Form_Load. The combo loaders, the item-code extraction
    ''' used by every business rule, and the grid combo loading all go through it, so it must exist
    ''' before InicializaGrade runs.
    ''' </summary>
    Dim glfClsSocialValida as clseSocialValida
    ''' <summary>
    ''' True when the current type/number key has no row in ProcessoAdmJud. Grava then issues an
    ''' INSERT instead of an UPDATE, and Exclui skips the delete. LocalizarRegistro sets it from
    ''' EOF; txtNrProcesso_Leave forces it True when its lookup finds zero rows.
    ''' </summary>
    Dim glfLogRegistroNovo as Boolean
    ''' <summary>
    ''' Raised while txtNrProcesso_ButtonClick runs its lookup, so that txtNrProcesso_Leave does not
    ''' reopen the same lookup when its query returns several rows.
    ''' </summary>
    Dim glfLogConsultaProcessoAdmJud as Boolean
    ''' <summary>
    ''' Last process-type text seen. CboTipoProcesso_Click clears the number only when this is
    ''' non-empty and differs from the combo text.
    ''' </summary>
    Dim glfTpProcessoAnterior as String = ""
    ''' <summary>
    ''' Country and federation-unit codes returned by the UF lookup. mskCodMunicipio_ButtonClick and
    ''' mskCodMunicipio_Leave pass them to the municipality lookup. LimparCamposParcial resets them
    ''' to 0.
    ''' </summary>
    Dim glfCodPais as short
    Dim glfCodUF as short
    ''' <summary>
    ''' Database ID of the loaded or just-inserted process. It is 0 after LimparCamposParcial and is
    ''' used in every child-row query, delete and reference check.
    ''' </summary>
    Dim glfIdProcesso as Integer
    ''' <summary>
    ''' Comma-separated IDs of saved suspension rows deleted from the grid, for example "12, 15". It
    ''' is placed inside SQL IN (...) lists by the reference check and the DELETE in Grava.
    ''' </summary>
    Dim glfIdExcluidos as String = ""
    ''' <summary>
    ''' Process number as it was when the record was loaded. Empty means nothing is loaded yet,
    ''' which lets LocalizarRegistro run and skips re-reading in txtNrProcesso_Leave. A non-empty
    ''' value that differs from the text box triggers the change confirmation in Grava.
    ''' </summary>
    Dim glfnrProcessoLido as String = ""

    Public WithEvents CboTipoProcesso As ISUComboBox
    Public WithEvents txtNrProcesso As ISUMask
    Public WithEvents picCampo As ISUPictureBox
    Public WithEvents mskUfVara As ISUMask
    Public WithEvents CboIndMatProc As ISUComboBox
    Public WithEvents CboAutorAcao As ISUComboBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskCodMunicipio As ISUMask
    Public WithEvents mskIdVara As ISUMask
    Public WithEvents mskObservacao As ISUMask
    Public WithEvents trgGrade As ISUGrid
    Public WithEvents glfGrid As clsGridData

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Gatekeeper for the detail panel. If either key field is unfilled, it clears the detail
    ''' fields and sends focus back to the first missing key. Only when both keys are filled does it
    ''' enable picCampo and move to the UF field.
    ''' </summary>
    Private Sub VerificaPreenchimentoChaves()
        If Not supCampoPreenchido(CboTipoProcesso) then
            LimparCamposParcial()
            supVoltaCampo(CboTipoProcesso)
            return
        End If

        If Not supCampoPreenchido(txtNrProcesso) then
            LimparCamposParcial()
            supVoltaCampo(txtNrProcesso)
            return
        End If

        picCampo.Enabled = True
        supVoltaCampo(mskUfVara)
    End Sub

    ''' <summary>
    ''' Cross-field rule between process type and matter indicator. When the type's item code is
    ''' "3", the matter item code must be "6"; otherwise the user is warned and kept on this combo.
    ''' Nothing is checked while either combo has no selection (ListIndex -1 on the matter combo is
    ''' tested explicitly).
    ''' </summary>
    Sub CboIndMatProc_Leave()
        Try

            If CboIndMatProc.ListIndex > -1 Then
                ' RetornaCampoItemCodigo turns each combo's ItemData into the code compared here;
                ' the comparison is on strings, so "3" and "6" must match its output exactly.
                If glfClsSocialValida.RetornaCampoItemCodigo(CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)) = "3" Then
                    If glfClsSocialValida.RetornaCampoItemCodigo(CboIndMatProc.ItemData(CboIndMatProc.ListIndex)) <> "6" Then
                        supSMsgBox("Para Tipo de Processo 3 o valor deste campo deve ser: 06.", vbExclamation + vbOKOnly)
                        supVoltaCampo(CboIndMatProc)
                    End If
                End If
            End if
       Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the user switches to a different type after one was already seen, the stored type is
    ''' updated and the number plus every dependent field is cleared. This stops a number entered
    ''' for one type from being kept under another. While the stored type is empty, a click changes
    ''' nothing.
    ''' </summary>
    Sub CboTipoProcesso_Click()
        Try
            If glfTpProcessoAnterior <> "" And glfTpProcessoAnterior <> CboTipoProcesso.Text then
                glfTpProcessoAnterior = CboTipoProcesso.Text
                Call LimparCamposParcialNumProcesso()
            End if
       Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Once the type combo is valid and filled, the number's maximum length is adjusted for that
    ''' type, which may also truncate a number already typed.
    ''' </summary>
    Sub CboTipoProcesso_Leave()
        Try
            If not supValidaCampo(CboTipoProcesso) then
                Exit Sub
            End If

            If not supCampoPreenchido(CboTipoProcesso) then
                Exit Sub
            End If

            call SetaTamanhoCampoNrProcesso
       Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the validator must exist before the three key combos are filled and before
    ''' InicializaGrade loads the grid combos. LimparCampos runs last because it clears
    ''' glfGrid.Dados, which only exists after InicializaGrade.
    ''' </summary>
    Sub Form_Load()
        Try
            glfClsSocialValida = New clseSocialValida
            Call ajustaPropriedadesPadrao(Form)

            glfClsSocialValida.CarregaItensCombo(CboTipoProcesso, "tpProc", "")
            glfClsSocialValida.CarregaItensCombo(CboAutorAcao, "indAutoria", "")
            glfClsSocialValida.CarregaItensCombo(CboIndMatProc, "indMatProc", "")
            ' Seeds the previous-type tracker with whatever the combo shows after loading, so the
            ' first real change can be detected by CboTipoProcesso_Click.
            glfTpProcessoAnterior = CboTipoProcesso.Text
            Call InicializaGrade()
            Call LimparCampos

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Disables the save button while the form is being unloaded; Cancel and UnloadMode are left
    ''' untouched, so unloading is never blocked here.
    ''' </summary>
    Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Called before a grid row is removed. Rows with a blank ID were never saved, so there is
    ''' nothing to delete in the database and they are ignored. Saved IDs are appended with a ", "
    ''' separator: deleting ID 12 and then 15 leaves "12, 15". The list is consumed by Grava and
    ''' reset by LimparCamposParcial.
    ''' </summary>
    Sub glfGrid_AntesExcluir(Row as Integer)
        Try
            If Trim(glfGrid.Dados.Fields("ID").AsString) = "" Then
                Exit Sub
            End If

            If glfIdExcluidos = "" Then
                glfIdExcluidos &= glfGrid.Dados.Fields("ID").AsString
            Else
                glfIdExcluidos &= ", " & glfGrid.Dados.Fields("ID").AsString
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Per-column validation for the suspension grid. Setting Cancel rejects the edit. Each branch
    ''' either warns and cancels, or lets the value through. Rules depend on the header's process
    ''' type, the author combo, and other columns of the same row.
    ''' </summary>
    Sub glfGrid_CellValidate(Row as Integer, Col as Short, ColumnName as String, Value as string, byRef Cancel as Boolean)
        Dim lIndSusp as String = ""

        Try
            ' Duplicate check: walks every row of the grid data and rejects the value if another
            ' row, identified by a different Index, already holds the same suspension code.
            ' Walking moves the data cursor, so Index is restored to Row on both the duplicate
            ' exit and the normal path; otherwise later column reads would hit the wrong row.
            If ColumnName = "CodSusp" Then
                glfGrid.Dados.MoveFirst()
                While Not glfGrid.Dados.EOF
                    If glfGrid.Dados.Fields("CodSusp").AsString = Value And  Not Row = glfGrid.Dados.Index Then
                         supSMsgBox("Código de Suspensão já informado.", vbExclamation + VBOKOnly)
                         Cancel = True
                         glfGrid.Dados.Index = Row
                         Exit Sub
                    End If
                    glfGrid.Dados.MoveNext()
                End While

                glfGrid.Dados.Index = Row

            ElseIf ColumnName = "DataDesc" Then
                ' The decision date is only mandatory when DtDecisaoObrigatoria says so and both
                ' header keys are filled. A blank value is then rejected silently, with Cancel and
                ' no message.
                If DtDecisaoObrigatoria() Then 
                    If not CboTipoProcesso.Text = "" And not Trim(txtNrProcesso.Text) = "" Then
                        If Trim(Value) = "" Then
                           Cancel = True
                           Exit Sub
                        End If
                    End If
                End If

            ElseIf ColumnName = "IndSus" Then
                If CboTipoProcesso.ListIndex > -1 Then
                    ' The literal "-1" is refused, with a message, unless the type combo sits at
                    ' position 3 (ListIndex, not its item code).
                    If Value = "-1" AndAlso Not CboTipoProcesso.ListIndex = 3 Then
                        supSMsgBox("Informe o Indicativo de Suspensão da Exigibilidade.", vbExclamation + VBOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    lIndSusp = glfClsSocialValida.RetornaCampoItemCodigo(Value)

                    ' Allowed suspension indicators depend on the process type code. Types "1" and
                    ' "4" accept only 03, 14, 90 or 92. Type "2" accepts anything except 03 and
                    ' 14. Other types are not restricted here. Example: type "2" with indicator
                    ' "14" is cancelled.
                    If glfClsSocialValida.RetornaCampoItemCodigo(CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)) = "1" Or glfClsSocialValida.RetornaCampoItemCodigo(CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)) = "4" Then
                        If Not lIndSusp = "03" Then
                            If Not lIndSusp = "14" Then
                                If Not lIndSusp = "90" Then
                                    If Not lIndSusp = "92" Then
                                        supSMsgBox("Para Tipo de Processo 1 e 4 o valor deste campo deve ser: 03, 14, 90 ou 92.", vbExclamation + VBOKOnly)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    ElseIf glfClsSocialValida.RetornaCampoItemCodigo(CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)) = "2" Then
                        If lIndSusp = "03" Or lIndSusp = "14" Then
                            supSMsgBox("Para Tipo de Processo 2 o valor deste campo não deve ser: 03 ou 14.", vbExclamation + VBOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                End If

            ElseIf ColumnName = "DepMon" Then
                ' The deposit rule only applies once the row has a suspension code. Indicator 90
                ' forces "N", and indicators 02 or 03 force "S"; any other indicator leaves the
                ' deposit free.
                If not glfGrid.Dados.Fields("CodSusp").AsString = "" then
                    lIndSusp = glfClsSocialValida.RetornaCampoItemCodigo(Value)

                    If glfClsSocialValida.RetornaCampoItemCodigo(glfGrid.Dados.Fields("IndSus").AsString) = "90" Then
                        If Not lIndSusp = "N" Then
                            supSMsgBox("Para Indicador de Suspensão de Exigibilidade 90 o valor deste campo deve ser 'Não'.", vbExclamation + VBOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    ElseIf glfClsSocialValida.RetornaCampoItemCodigo(glfGrid.Dados.Fields("IndSus").AsString) = "02" Or glfClsSocialValida.RetornaCampoItemCodigo(glfGrid.Dados.Fields("IndSus").AsString) = "03" Then
                        If Not lIndSusp = "S" Then
                            supSMsgBox("Para Indicador de Suspensão de Exigibilidade 02 ou 03 o valor deste campo deve ser 'Sim'.", vbExclamation + VBOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                End if

                ' Independent of the previous block, a deposit of "S" is refused whenever an
                ' author is selected whose code is not "1". When no author is selected, this check
                ' does not run.
                If CboAutorAcao.ListIndex > -1 Then
                    lIndSusp = glfClsSocialValida.RetornaCampoItemCodigo(Value)
                    If Not glfClsSocialValida.RetornaCampoItemCodigo(CboAutorAcao.ItemData(CboAutorAcao.ListIndex)) = "1" Then
                        If lIndSusp = "S" Then
                            supSMsgBox("Este campo somente pode ser 'Sim' quando Autor da Ação for 1.", vbExclamation + VBOKOnly)
                            Cancel = True
                           End If
                    End If
                End if

            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only digits and backspace (8) reach the number box. Any other key is swallowed by setting
    ''' KeyAscii to 0, so letters or separators cannot be typed, although pasted text is not
    ''' filtered here.
    ''' </summary>
    Sub txtNrProcesso_KeyPress(byRef KeyAscii as short)
        Try
            If KeyAscii = 8 Then
                Exit Sub
            End If

            If (KeyAscii < Asc("0")) Or (KeyAscii > Asc("9")) Then
               KeyAscii = 0
            End If

       Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The result of supCampoPreenchido is not used; the call happens only for its own effect on
    ''' the field.
    ''' </summary>
    Sub mskIdVara_Leave()
      Try
            If Not supValidaCampo(mskIdVara) Then
                Exit Sub
            End If

            Call supCampoPreenchido(mskIdVara)
       Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any edit to the UF clears the municipality, because the municipality is looked up with the
    ''' country and UF codes, and those no longer match once the UF text changes.
    ''' </summary>
    Sub mskUfVara_Change()

        Try
            If mskUfVara.Text = "" Then
               mskUfVara.Description = ""
           End If

            mskCodMunicipio.Text = ""
            mskCodMunicipio.Description = ""
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
       End Try

    End Sub

    ''' <summary>
    ''' Opens the UF search with glbParametro "0". A selection comes back as a packed value that
    ''' supRetiraRetorno unpacks piece by piece, in the fixed order: UF text, description, UF code,
    ''' country code. The order of the four reads must not change. TAB then moves focus on, which
    ''' fires mskUfVara_Leave.
    ''' </summary>
    Sub mskUfVara_ButtonClick()

       Try
            glbParametro = "0"
            Call ConsultaTabela("Unidade Federação", "")
            supVoltaCampo(mskUfVara)

            If glbItemSelect <> "" Then
                mskUfVara.Text = supRetiraRetorno()
                mskUfVara.Description = supRetiraRetorno()
                glfCodUF = supRetiraRetorno()
                glfCodPais = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
          End Try

    End Sub

    ''' <summary>
    ''' Resolves a typed UF through ProcuraUF. An unknown UF warns and keeps focus. A known one is
    ''' unpacked in the same four-part order as the search button, so glfCodUF and glfCodPais are
    ''' filled before any municipality lookup.
    ''' </summary>
    Sub mskUfVara_Leave()
     Try

            If not supValidaCampo(mskUfVara) then
                Exit Sub
            End If

            If not supCampoPreenchido(mskUfVara) then
                Exit Sub
            End If

            If mskUfVara.Text = "" Then
                Exit Sub
            End If

            glbItemSelect = ProcuraUF(0, mskUfVara.Text)
            If glbItemSelect = "" Then
                supSMsgBox("Unidade da federação não cadastrada!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskUfVara)
                Exit Sub
            End If

            mskUfVara.Text = supRetiraRetorno()
            mskUfVara.Description = supRetiraRetorno()
            glfCodUF = supRetiraRetorno()
            glfCodPais = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the description empty when the municipality text is cleared, so a stale name is not
    ''' shown.
    ''' </summary>
    Sub mskCodMunicipio_Change()
        Try
            If mskCodMunicipio.Text = "" Then
                mskCodMunicipio.Description = ""
            End If
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The municipality search is filtered by the country and UF codes captured from the UF field.
    ''' If the UF was never resolved, both are 0. A selection is unpacked as text then description.
    ''' </summary>
    Sub mskCodMunicipio_ButtonClick()
        Try
                glbParametro = glfCodPais
                glbParametro1 = glfCodUF
                Call ConsultaTabela("Municipio", "")

                If glbItemSelect <> "" Then
                    mskCodMunicipio.Text = supRetiraRetorno()
                    mskCodMunicipio.Description = supRetiraRetorno()
                    glbItemSelect = VB6VariantMethods.Null6
                    SendKeys("{TAB}", False)
                End If
         Catch
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
         End Try

    End Sub

    ''' <summary>
    ''' Resolves a typed municipality via ProcuraMunicipio with the stored country and UF codes. An
    ''' unknown city warns and keeps focus; a known one replaces text and description.
    ''' </summary>
    Sub mskCodMunicipio_Leave()

        Try
            If not supValidaCampo(mskCodMunicipio) Then
                Exit Sub
            End If

            If not supCampoPreenchido(mskCodMunicipio) then
                Exit Sub
            End If

            If mskCodMunicipio.Text = "" Then
                Exit Sub
            End If

            glbItemSelect = ProcuraMunicipio(glfCodPais, glfCodUF, mskCodMunicipio.Text)
            If glbItemSelect = "" Then
                supSMsgBox("Cidade não cadastrada!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCodMunicipio)
                Exit Sub
            End If

            mskCodMunicipio.Text = supRetiraRetorno()
            mskCodMunicipio.Description = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first two characters of the current grid row's indSusp field and returns True
    ''' unless they are 02, 05, 14 or 92. Example: "05 - ..." gives "05", so the decision date is
    ''' not mandatory.
    ''' </summary>
    Function DtDecisaoObrigatoria() As Boolean
        Dim lIndSusp as String = ""

        lIndSusp = Mid(glfGrid.Dados.Fields("indSusp").AsString, 1, 2)

        DtDecisaoObrigatoria = (not lIndSusp = "02" And not lIndSusp = "05" And not lIndSusp = "14" And not lIndSusp = "92")
    End Function

    ''' <summary>
    ''' Loads the record for the current type/number only when none is loaded yet (glfnrProcessoLido
    ''' empty). It enables the detail panel first, reads at most one matching row, and sets
    ''' glfLogRegistroNovo from EOF. If the row exists, the fields are filled; if it does not, the
    ''' details are cleared for a new entry.
    ''' </summary>
    Private  Sub LocalizarRegistro()
        If glfnrProcessoLido = "" then
            Call VerificaPreenchimentoChaves()

            If Not CboTipoProcesso.Text = "" AndAlso Not txtNrProcesso.Text = "" Then

                ' The key is registration type and number plus the type combo's ItemData and the
                ' number text. The text is wrapped in double quotes after supDuplicaAspas doubles
                ' any embedded quote characters. If the query cannot be opened, nothing else
                ' happens.
                If Not supCreateRecordset("Select Top 1 * from ProcessoAdmJud where" & _
                                      "[TpInscricao] = " & glbTpInscricao & " and " & _
                                      "[NrInscricao] = " & glbNrInscricao & " and " & _
                                      "[tpProcesso] = " & CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex) & " and " & _
                                      "[nrProcesso] = """ & supDuplicaAspas(txtNrProcesso.Text) & """",0, _
                                      glbDatabase, _
                                      glbDataBaseODBC, _
                                      ABERTURA_SOMENTE_LEITURA,glbPlataforma, snpProcessoAdmjud) Then
                    Exit Sub
                End If

                glfLogRegistroNovo = snpProcessoAdmjud.EOF

                ' Save permission is re-evaluated for every lookup, whether the record exists or
                ' not.
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, false, false)

                If not glfLogRegistroNovo Then
                    glfIdProcesso = snpProcessoAdmjud("ID").Value
                    glfTpProcessoAnterior = CboTipoProcesso.Text
                    ' The UF is set and mskUfVara_Leave is called before the municipality is
                    ' filled. That order fills glfCodPais/glfCodUF, which mskCodMunicipio_Leave
                    ' needs to resolve the stored municipality code; swapping the two steps would
                    ' reject a valid city.
                    mskUfVara.Text = snpProcessoAdmjud("ufVara").Value
                    supVoltaCampo(txtNrProcesso)
                    Call mskUfVara_Leave()
                    mskCodMunicipio.Text = snpProcessoAdmjud("codMunicipio").Value
                    Call mskCodMunicipio_Leave()
                    mskIdVara.Text = snpProcessoAdmjud("idVara").Value
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(CboAutorAcao, snpProcessoAdmjud("indAutoria").Value)
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(CboIndMatProc, snpProcessoAdmjud("indMatProc").Value)
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, false, false)
                    ' CarregaGrid reads the child rows using glfIdProcesso, so it must run after
                    ' the ID is taken from the record. It also moves focus to the UF field.
                    Call CarregaGrid()
                    mskObservacao.Text = snpProcessoAdmjud("dsObservacao").Value
                    ' Marking the number as loaded turns off further automatic lookups. Later
                    ' changes to the number are then treated as an edit that Grava confirms.
                    glfnrProcessoLido = txtNrProcesso.Text
                 Else
                    LimparCamposParcial()
                    supVoltaCampo(mskUfVara)
                End If

                snpProcessoAdmjud.Close()
            End If
            ' The number's maximum length is reapplied for the type in effect after the lookup.
            Call SetaTamanhoCampoNrProcesso()
        End If
    End Sub

    ''' <summary>
    ''' When the code is positive, reads the company view row for glbCdEmpresa and copies its
    ''' registration type and number into the globals. If no row is found, the globals keep their
    ''' previous values.
    ''' </summary>
    Private sub BuscarTpNrInscricaoEmp(pCodEmpresa As Int16)
        Dim snpEmpresa as DAORecordset

        if pCodEmpresa > 0 then
            If supCreateRecordset("select * from GPview_eSocial_Empresa where" & _
                                  "[cdEmpresa] = " & Val(glbCdEmpresa),0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  ABERTURA_SOMENTE_LEITURA,glbPlataforma, snpEmpresa) Then
                If Not snpEmpresa.EOF then
                    glbTpInscricao = snpEmpresa("tpInscricao").Value
                    glbNrInscricao = snpEmpresa("nrInscricao").Value
                End If
                snpEmpresa.Close()
             End If
        End If
    end sub

    ''' <summary>
    ''' Runs before deletion and returns True when the process is still referenced, which blocks the
    ''' delete. For each of five dependent tables it builds one UNION query over every company
    ''' database found for the registration. Every hit is written to a text report, and the report
    ''' is shown only when something was found. A failed query also returns True.
    ''' </summary>
    Private Function ValidaConsistenciaIntegridadeTabelas() as Boolean
        On Error GoTo TrataErro

        Dim snpEmpresa As DAORecordset
        Dim snpErro As DAORecordset

        Dim lConsulta as String = ""
        Dim lTxtArquivo as String = ""
        Dim lLinhaImpressao as String = ""

        ' The report file name is shared through locTxtNomeArq with AbreArquivo, which opens it
        ' for output and returns its file number as the string checked against "-1".
        lTxtArquivo = "Critica.txt"
        locTxtNomeArq = lTxtArquivo
        lTxtArquivo = CStr(AbreArquivo(locTxtNomeArq))
        If lTxtArquivo <> "-1" Then

            lLinhaImpressao = Space(80)
            Call supMontaLinha(lLinhaImpressao, "O Processo não pode ser excluído por estar vinculado a(s) funcionalidade(s).", 79, "E", 1)
            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

            ' Starts as "not referenced"; every branch that finds a reference or fails sets it to
            ' True.
            ValidaConsistenciaIntegridadeTabelas = False

            ' Lists every company (physical database name and code) sharing the current
            ' registration. The per-table queries below are run across all of these databases.
            lConsulta = "Select V.nmFisicoDB, V.cdempresa" & _
                        ", V.TpInscricao, V.NrInscricao"

            lConsulta = lConsulta & " From GPview_eSocial_Empresa V"
            lConsulta = lConsulta & " Where V.tpInscricao = " & glbTpInscricao
            lConsulta = lConsulta & " And V.NrInscricao = " & glbNrInscricao

            If Not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpEmpresa) Then

                ValidaConsistenciaIntegridadeTabelas = True

            Else

                lConsulta = ""
                snpEmpresa.MoveFirst()

                While Not snpEmpresa.EOF

                    ' One SELECT per company database, tagged with that company's code, joined
                    ' with UNION between companies. Example with two companies: "Select 1 as
                    ' cdEmpresa ... from DB1.dbo.INSTALACAOFPAS where ... UNION Select 2 as
                    ' cdEmpresa ... from DB2.dbo.INSTALACAOFPAS where ...".
                    lConsulta = lConsulta & "Select " & snpEmpresa("CdEmpresa").Value & " as cdEmpresa, INSTALACAOFPAS.* " & _
                                "from " & snpEmpresa("nmFisicoDB").Value & ".dbo.INSTALACAOFPAS " & _
                                " where "

                    lConsulta = lConsulta & "((ID_PROCESSO_RAT = " & glfIdProcesso & ") OR "
                    lConsulta = lConsulta & "(ID_PROCESSO_FAP = " & glfIdProcesso & ")) "

                    snpEmpresa.MoveNext()
                    ' The separator is added only when another company follows, so the query never
                    ' ends in a dangling UNION.
                    If Not snpEmpresa.EOF Then
                        lConsulta = lConsulta & " UNION "
                    End If

                End While

                ' Instalação FPAS
                If  not lConsulta = "" Then
                    If not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpErro) Then
                        ValidaConsistenciaIntegridadeTabelas = True
                        GoTo TrataErro
                    Else
                        ' A section heading framed by blank 80-character lines is written only
                        ' when this table returned rows.
                        If snpErro.RecordCount > 0 Then
                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            Call supMontaLinha(lLinhaImpressao, " * Funcionalidade Parametrização GPS", 60, "E", 1)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)
                        End If

                        While Not snpErro.EOF
                            ValidaConsistenciaIntegridadeTabelas = True

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            Call supMontaLinha(lLinhaImpressao, "Código Empresa: ", 16, "E", 1)
                            ' Company codes are written with Format "0000", so company 7 is
                            ' printed as 0007.
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("CdEmpresa").Value, "0000", 0, 0), 4, "D", 17)
                            Call supMontaLinha(lLinhaImpressao, " - Funcionalidade Parametrização GPS", 60, "E", 21)

                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)
                            snpErro.MoveNext()
                        End While
                        snpErro.Close()
                    End If
                End If

                lConsulta = ""
                snpEmpresa.MoveFirst()

                While Not snpEmpresa.EOF

                    lConsulta = lConsulta & "Select " & snpEmpresa("CdEmpresa").Value & " as cdEmpresa, " & " VERBA.* " & _
                                "from " & snpEmpresa("nmFisicoDB").Value & ".dbo.VERBA " & _
                                "where "

                    ' A pay item (VERBA) counts as a reference if any of its four process columns
                    ' points at this process.
                    lConsulta = lConsulta & "((ID_PROCESSO_CP = " & glfIdProcesso & ") OR "
                    lConsulta = lConsulta & "(ID_PROCESSO_IRRF = " & glfIdProcesso & ") OR "
                    lConsulta = lConsulta & "(ID_PROCESSO_FGTS = " & glfIdProcesso & ") OR "
                    lConsulta = lConsulta & "(ID_PROCESSO_CS = " & glfIdProcesso & ")) "

                    snpEmpresa.MoveNext()
                    If Not snpEmpresa.EOF Then
                        lConsulta = lConsulta & " UNION "
                    End If

                End While

                ' verbas
                If  not lConsulta = "" Then
                    If not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpErro) Then
                        ValidaConsistenciaIntegridadeTabelas = True
                        GoTo TrataErro
                    Else
                        If snpErro.RecordCount > 0 Then
                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            Call supMontaLinha(lLinhaImpressao, " * Funcionalidade Verbas", 60, "E", 1)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)
                        End If

                        While Not snpErro.EOF
                            ValidaConsistenciaIntegridadeTabelas = True

                            Call supMontaLinha(lLinhaImpressao, "Código Empresa: ", 16, "E", 1)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("CdEmpresa").Value, "0000", 0, 0), 4, "D", 17)
                            Call supMontaLinha(lLinhaImpressao, " - Código Verba: ", 17, "E", 21)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("cdVerba").Value, "0000", 0, 0), 4, "D", 38)

                            Call supMontaLinha(lLinhaImpressao, " - " & Trim(snpErro("dsVerba").Value), 33, "E", 42)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            snpErro.MoveNext()
                        End While
                        snpErro.Close()

                    End If
                End If

                lConsulta = ""
                snpEmpresa.MoveFirst()

                While Not snpEmpresa.EOF

                    lConsulta = lConsulta & "Select " & snpEmpresa("CdEmpresa").Value & " as cdEmpresa, " & _
                                "Funcionario.* from " & snpEmpresa("nmFisicoDB").Value & ".dbo.Funcionario where "

                    ' Employee contracts reference the process through the admission-process
                    ' column. Each hit is printed with registration number and contract sequence.
                    lConsulta = lConsulta & "(nrProcessoJudicialAdmissao = " & glfIdProcesso & ") "

                    snpEmpresa.MoveNext()
                    If Not snpEmpresa.EOF Then
                        lConsulta = lConsulta & " UNION "
                    End If

                End While

                ' Funcionário
                If  not lConsulta = "" Then
                    If not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpErro) Then
                        ValidaConsistenciaIntegridadeTabelas = True
                        GoTo TrataErro
                    Else
                        If snpErro.RecordCount > 0 Then
                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            Call supMontaLinha(lLinhaImpressao, " * Funcionalidade Contrato", 60, "E", 1)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)
                        End If

                        While Not snpErro.EOF
                            ValidaConsistenciaIntegridadeTabelas = True

                            Call supMontaLinha(lLinhaImpressao, "Código Empresa: ", 16, "E", 1)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("CdEmpresa").Value, "0000", 0, 0), 4, "D", 17)
                            Call supMontaLinha(lLinhaImpressao, " - Matrícula: ", 14, "E", 21)
                            Call supMontaLinha(lLinhaImpressao, snpErro("cdMatricula").Value & " / " & snpErro("sqContrato").Value , 20, "E", 38)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            snpErro.MoveNext()
                        End While
                        snpErro.Close()

                    End If
                End If

                lConsulta = ""
                snpEmpresa.MoveFirst()

                While Not snpEmpresa.EOF

                    lConsulta = lConsulta & "Select " & snpEmpresa("CdEmpresa").Value & " as cdEmpresa, " & _
                                " HistoricoFuncionarioProcesso.* " & _
                                "from " & snpEmpresa("nmFisicoDB").Value & ".dbo.HistoricoFuncionarioProcesso where "

                    ' Employee process history is checked on its INSS and IRRF process columns;
                    ' the column names used in the report line differ from the Funcionario table.
                    lConsulta = lConsulta & "((ID_PROCESSO_INSS = " & glfIdProcesso & ") OR "
                    lConsulta = lConsulta & "(ID_PROCESSO_IRRF = " & glfIdProcesso & ")) "

                    snpEmpresa.MoveNext()
                    If Not snpEmpresa.EOF Then
                        lConsulta = lConsulta & " UNION "
                    End If

                End While

                ' HistoricoFuncionarioProcesso
                If  not lConsulta = "" Then
                    If not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpErro) Then
                        ValidaConsistenciaIntegridadeTabelas = True
                        GoTo TrataErro
                    Else
                        If snpErro.RecordCount > 0 Then
                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            Call supMontaLinha(lLinhaImpressao, " * Funcionalidade Contrato Processo", 60, "E", 1)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)
                        End If

                        While Not snpErro.EOF
                            ValidaConsistenciaIntegridadeTabelas = True

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, "Código Empresa: ", 16, "E", 1)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("CdEmpresa").Value, "0000", 0, 0), 4, "D", 17)
                            Call supMontaLinha(lLinhaImpressao, " - Matrícula: ", 14, "E", 21)
                            Call supMontaLinha(lLinhaImpressao, snpErro("cd_Matricula").Value & " / " & snpErro("sq_Contrato").Value , 20, "E", 38)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            snpErro.MoveNext()
                        End While
                        snpErro.Close()

                    End If
                End If

                lConsulta = ""
                snpEmpresa.MoveFirst()

                While Not snpEmpresa.EOF

                    lConsulta = lConsulta & "Select " & snpEmpresa("CdEmpresa").Value & " as cdEmpresa, " & _
                                "EntidadeExterna.* from " & snpEmpresa("nmFisicoDB").Value & ".dbo.EntidadeExterna where "

                    ' External entities reference the process only through the apprentice process
                    ' column.
                    lConsulta = lConsulta & "(nrProcJudAprendiz = " & glfIdProcesso & ") "

                    snpEmpresa.MoveNext()
                    If Not snpEmpresa.EOF Then
                        lConsulta = lConsulta & " UNION "
                    End If

                End While

                ' Entidade Externa
                If  not lConsulta = "" Then
                    If not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpErro) Then
                        ValidaConsistenciaIntegridadeTabelas = True
                        GoTo TrataErro
                    Else
                        If snpErro.RecordCount > 0 Then
                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            Call supMontaLinha(lLinhaImpressao, " * Funcionalidade Entidade Externa", 60, "E", 1)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)
                        End If

                        While Not snpErro.EOF
                            ValidaConsistenciaIntegridadeTabelas = True

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, "Código Empresa: ", 16, "E", 1)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("CdEmpresa").Value, "0000", 0, 0), 4, "D", 17)
                            Call supMontaLinha(lLinhaImpressao, " - Entidade Externa: ", 21, "E", 21)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("cdEntidade").Value, "0000", 0, 0), 4, "D", 43)
                            Call supMontaLinha(lLinhaImpressao, " - " & Trim(snpErro("nmEntidade").Value), 33, "E", 47)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            snpErro.MoveNext()
                        End While
                        snpErro.Close()

                    End If
                End If

                lConsulta = ""
                snpEmpresa.MoveFirst()

                While Not snpEmpresa.EOF

                    lConsulta = lConsulta & "Select " & snpEmpresa("CdEmpresa").Value & " as cdEmpresa, " & _
                                "Filial.* from " & snpEmpresa("nmFisicoDB").Value & ".dbo.Filial where "

                   ' Branches are checked on both the apprentice and the disabled-worker quota
                   ' process columns.
                   lConsulta = lConsulta & "((nrProcJudAprendiz = " & glfIdProcesso & ") OR "
                    lConsulta = lConsulta & "(nrProcJudPCD = " & glfIdProcesso & ")) "

                    snpEmpresa.MoveNext()
                    If Not snpEmpresa.EOF Then
                        lConsulta = lConsulta & " UNION "
                    End If

                End While

                ' Filial
                If  not lConsulta = "" Then
                    If not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpErro) Then
                        ValidaConsistenciaIntegridadeTabelas = True
                        GoTo TrataErro
                    Else
                        If snpErro.RecordCount > 0 Then
                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            Call supMontaLinha(lLinhaImpressao, " * Funcionalidade Filial", 60, "E", 1)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)
                        End If

                        While Not snpErro.EOF
                            ValidaConsistenciaIntegridadeTabelas = True

                            Call supMontaLinha(lLinhaImpressao, "Código Empresa: ", 16, "E", 1)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("CdEmpresa").Value, "0000", 0, 0), 4, "D", 17)
                            Call supMontaLinha(lLinhaImpressao, " - Filial: ", 11, "E", 21)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("cdFilial").Value, "0000", 0, 0), 4, "D", 33)
                            Call supMontaLinha(lLinhaImpressao, " - " & Trim(snpErro("nmFilial").Value), 35, "E", 37)
                            Call VB6FileMethods.FilePrintLine6(CInt(lTxtArquivo), lLinhaImpressao)

                            snpErro.MoveNext()
                        End While
                        snpErro.Close()

                    End If
                End If

                ' The report is closed before viewing; it is shown only when a blocking reference
                ' was found, so a clean check leaves no prompt.
                Call VB6FileMethods.FileClose6(CInt(lTxtArquivo))
                If ValidaConsistenciaIntegridadeTabelas Then
                    Call supVisualizacaoRelatorio(True, locTxtNomeArq)
                End If

                locNmArquivo = ""
                Exit Function
            End If
        End If

' Reached on a query failure via GoTo, or when the report file could not be opened. It closes the
' report file number and shows the translated error. In the GoTo case the return value was already
' set to True.
TrataErro:
         Call VB6FileMethods.FileClose6(CInt(lTxtArquivo))
         supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
    End Function
    ''' <summary>
    ''' Report file name and location shared by the two reference checks and AbreArquivo.
    ''' locNmDiretorio persists between calls, so the first call fixes the output directory.
    ''' </summary>
    dim locTxtNomeArq as String = ""
    dim locNmArquivo as String = ""
    dim locNmDiretorio as string = ""

     ''' <summary>
     ''' Opens a fresh output text file for a report and returns its file number. The path is the
     ''' remembered directory (first the current directory) plus locTxtNomeArq, with ".txt" added
     ''' when the path lacks it. Any existing file with that name is deleted before opening. Errors
     ''' do not raise, because On Error Resume Next is in effect.
     ''' </summary>
     Private Function AbreArquivo(PArquivo) As Short
        Dim lTxtArquivo As Short
        Dim lNmArquivo As String = ""
        Dim i As Short

        AbreArquivo = -1

        On Error Resume Next
        VB6Methods.DoEvents6()

        lTxtArquivo = VB6FileMethods.FreeFile6(0)
        If locNmDiretorio = "" Then
            locNmDiretorio = VB6VariantMethods.CurDir6("")       'apontamento para onde executa o GP.exe
        End If
        If Right(locNmDiretorio, 1) = "\" then
            lNmArquivo = locNmDiretorio & Trim(locTxtNomeArq)
        Else
            lNmArquivo = locNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If

        ' The ".txt" test is case-insensitive on the whole path, so "Critica.txt" is left
        ' unchanged.
        If InStr(1, lNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
             locTxtNomeArq &= ".txt"
        End If

        If Right(locNmDiretorio, 1) = "\" then
            lNmArquivo = locNmDiretorio & Trim(locTxtNomeArq)
        Else
            lNmArquivo = locNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If

        locNmDiretorio = " "
        locNmArquivo = " "
        ' Scans backward for the last backslash to split directory from file name. Example:
        ' "C:\Work\Critica.txt" stops where the last backslash is found, leaving locNmDiretorio
        ' "C:\Work\". That directory is reused by the next call.
        For i = VB6Methods.Len6(lNmArquivo) To 1 Step -1
            If InStr(i, lNmArquivo, "\", CompareMethod.Text) > 0 Then
                locNmDiretorio = Mid(lNmArquivo, 1, InStr(i, lNmArquivo, "\", CompareMethod.Text))
                locNmArquivo = Mid(lNmArquivo, VB6Methods.Len6(locNmDiretorio) + 1, VB6Methods.Len6(lNmArquivo))
                Exit For
            End If
        Next i

        ' The file name is then replaced by the full path, which is what Dir6, Kill and FileOpen6
        ' use below.
        locNmArquivo = lNmArquivo
        If VB6Methods.Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
            Kill(locNmArquivo)
        End If

        VB6FileMethods.FileOpen6(lTxtArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        ' On an open failure, both the reserved number and file number 1 are closed and the
        ' partial file is removed.
        If Err.Number <> 0 Then
            On Error Resume Next
            VB6FileMethods.FileClose6(lTxtArquivo)
            VB6FileMethods.FileClose6(1)
            Kill(locNmArquivo)

            AbreArquivo = -1
         End If

        VB6Methods.DoEvents6()
        AbreArquivo = lTxtArquivo
    End Function

    ''' <summary>
    ''' Runs inside the save transaction when suspension rows were deleted from the grid. It returns
    ''' True, blocking the save, if any pay item in any company database of the registration points
    ''' at one of those suspension IDs. It uses the same report-and-view pattern as the process
    ''' check, with its own file name.
    ''' </summary>
    Private Function ValidaConsistenciaIntegridadeCodigoSuspensao() as Boolean
        Dim snpEmpresa As DAORecordset
        Dim snpErro As DAORecordset

        Dim lConsulta as String = ""
        Dim lNomeArq As String = "CriticaS.txt"
        Dim lLinhaImpressao as String = ""

        locTxtNomeArq = lNomeArq

        lNomeArq = CStr(AbreArquivo(locTxtNomeArq))
        If lNomeArq <> "-1" Then

            lLinhaImpressao = Space(80)
            Call supMontaLinha(lLinhaImpressao, "Código Suspensão não pode ser excluída. Vinculada a(s) funcionalidade(s).", 79, "E", 1)
            Call VB6FileMethods.FilePrintLine6(CInt(lNomeArq), lLinhaImpressao)

            ValidaConsistenciaIntegridadeCodigoSuspensao = False

            lConsulta = "Select V.nmFisicoDB, V.cdempresa" & _
                        ", V.TpInscricao, V.NrInscricao"

            lConsulta = lConsulta & " From GPview_eSocial_Empresa V"
            lConsulta = lConsulta & " Where V.tpInscricao = " & glbTpInscricao
            lConsulta = lConsulta & " And V.NrInscricao = " & glbNrInscricao

            If Not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpEmpresa) Then

                ValidaConsistenciaIntegridadeCodigoSuspensao = True

            Else

                Dim lBasePrevidencia as String
                ' The suspension table lives in the database named by the DATABASE parameter of
                ' the ODBC connect string. It is joined by that name so the report can show
                ' suspension codes rather than IDs.
                lBasePrevidencia = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

                lConsulta = ""
                snpEmpresa.MoveFirst()

                While Not snpEmpresa.EOF

                    lConsulta = lConsulta & "Select " & snpEmpresa("CdEmpresa").Value & " as cdEmpresa, " & "VERBA.* "
                    lConsulta = lConsulta & "   , susCP.CD_SUSPENSAO SUSPENSAOCP"
                    lConsulta = lConsulta & "   , susIRRF.CD_SUSPENSAO SUSPENSAOIRRF"
                    lConsulta = lConsulta & "      from " & snpEmpresa("nmFisicoDB").Value & ".dbo.VERBA "

                    lConsulta = lConsulta & "  left outer join " & lBasePrevidencia & ".dbo.Processo_Adm_Jud_Suspensao susCP on (susCP.id = verba.ID_PROCESSO_SUSPENSAO_CP )"
                    lConsulta = lConsulta & "  left outer join " & lBasePrevidencia & ".dbo.Processo_Adm_Jud_Suspensao susIRRF on (susIRRF.id = verba.ID_PROCESSO_SUSPENSAO_IRRF)"

                    ' glfIdExcluidos goes straight into IN (...), so it must be the
                    ' comma-separated list built by glfGrid_AntesExcluir. Grava only calls this
                    ' when the list is non-empty.
                    lConsulta = lConsulta & "  where " _
                                          & "((ID_PROCESSO_SUSPENSAO_CP IN (" & glfIdExcluidos & ")) OR "
                    lConsulta = lConsulta & "(ID_PROCESSO_SUSPENSAO_IRRF IN (" & glfIdExcluidos & "))) "

                    snpEmpresa.MoveNext()
                    If not snpEmpresa.EOF Then
                        lConsulta = lConsulta & " UNION "
                    End If

                End While

                ' verbas
                If  not lConsulta = "" Then
                    If not supConsultaSQL(lConsulta, 0, glbDataBaseODBC, snpErro) Then
                        ValidaConsistenciaIntegridadeCodigoSuspensao = True
                        GoTo TrataErro
                    Else
                        If snpErro.RecordCount > 0 Then
                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lNomeArq), lLinhaImpressao)

                            Call supMontaLinha(lLinhaImpressao, " * Funcionalidade Verba", 60, "E", 1)
                            Call VB6FileMethods.FilePrintLine6(CInt(lNomeArq), lLinhaImpressao)

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, Space(80), 80, "E", 1)
                            CALL VB6FileMethods.FilePrintLine6(CInt(lNomeArq), lLinhaImpressao)
                        End If
                        While Not snpErro.EOF

                            ValidaConsistenciaIntegridadeCodigoSuspensao = True

                            lLinhaImpressao = Space(80)
                            Call supMontaLinha(lLinhaImpressao, "Empresa: ", 9, "E", 1)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("CdEmpresa").Value, "0000", 0, 0), 4, "D", 10)
                            ' Each report line shows the CP suspension code when present,
                            ' otherwise the IRRF one. The pay item description is cut to 15
                            ' characters to fit the 80-column line.
                            If Not Trim(snpErro("SUSPENSAOCP").Value) = "" Then
                                Call supMontaLinha(lLinhaImpressao, " - Suspensão Prev.: ", 20, "E", 15)
                                Call supMontaLinha(lLinhaImpressao, snpErro("SUSPENSAOCP").Value, 10, "E", 36)
                            ElseIf Not Trim(snpErro("SUSPENSAOIRRF").Value) = "" Then
                                Call supMontaLinha(lLinhaImpressao, " - Suspensão IRRF: ", 20, "E", 15)
                                Call supMontaLinha(lLinhaImpressao, snpErro("SUSPENSAOIRRF").Value, 10, "E", 36)
                            End If
                            Call supMontaLinha(lLinhaImpressao, " - Verba: ", 10, "E", 47)
                            Call supMontaLinha(lLinhaImpressao, VB6Methods.Format6(snpErro("cdVerba").Value, "0000", 0, 0), 4, "D", 58)
                            Call supMontaLinha(lLinhaImpressao, " - " & Mid(Trim(snpErro("dsVerba").Value),1,15), 18, "E", 62)

                            Call VB6FileMethods.FilePrintLine6(CInt(lNomeArq), lLinhaImpressao)

                            snpErro.MoveNext()
                        End While
                        snpErro.Close()

                    End If
                End If


                VB6FileMethods.FileClose6(CInt(lNomeArq))
                If ValidaConsistenciaIntegridadeCodigoSuspensao Then
                    Call supVisualizacaoRelatorio(True, locTxtNomeArq)
                End If

                locNmArquivo = ""
                Exit Function
            End If
        End If

TrataErro:
         VB6FileMethods.FileClose6(CInt(lNomeArq))
         supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Full reset: clears the type, then the number and every detail field, and disables both save
    ''' and delete until a record is located again.
    ''' </summary>
    Private  Sub LimparCampos()
        CboTipoProcesso.ListIndex = -1

        Call LimparCamposParcialNumProcesso()

        sbbButtonBar.Buttons("Exclui").Enabled = false
        sbbButtonBar.Buttons("Grava").Enabled = false
    End Sub

    ''' <summary>
    ''' Clears the detail panel only, keeping the key fields. It also empties the grid and forgets
    ''' the process ID and the pending deleted-row list, so a later save cannot touch rows of a
    ''' previous record.
    ''' </summary>
    Private  sub LimparCamposParcial()
        picCampo.Enabled = false
        mskObservacao.Text = ""
        mskUfVara.Text = ""
        mskCodMunicipio.Text = ""
        ' The court ID resets to "0" rather than blank; Grava converts it with CLng.
        mskIdVara.Text = "0"
        CboAutorAcao.ListIndex = -1
        CboIndMatProc.ListIndex = -1
        glfCodPais = 0
        glfCodUF = 0

        glfGrid.Dados.DeleteAll()
        glfGrid.Atualiza()
        glfIdProcesso = 0
        glfIdExcluidos = ""

    End sub

    ''' <summary>
    ''' Clears the number and the loaded-number marker, so the next Leave or lookup runs
    ''' LocalizarRegistro again, then clears the details.
    ''' </summary>
    Private Sub LimparCamposParcialNumProcesso()
        txtNrProcesso.Text = ""
        glfnrProcessoLido = ""
        Call LimparCamposParcial()
    End Sub

    Sub sbbButtonBar_Limpa()
        Try
            Call LimparCampos
            supVoltaCampo(CboTipoProcesso)
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the header and its suspension rows in one transaction, then queues eSocial events. The
    ''' checks run in this order: required fields, number-change confirmation, number length,
    ''' mandatory suspension code, authorization. Every database failure rolls back and exits
    ''' without clearing the form.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro

        Dim snpRecordSetAux as DAORecordset
        dim lComando as String = ""

        If not supCampoPreenchido(CboTipoProcesso) Then
            Exit Sub
        End If

        If not supCampoPreenchido(txtNrProcesso) Then
            Exit Sub
        End If

        If not supCampoPreenchido(mskUfVara) Then
            Exit Sub
        End If

        If not supCampoPreenchido(mskCodMunicipio) Then
            Exit Sub
        End If

        If not supCampoPreenchido(mskIdVara) Then
            Exit Sub
        End If

        ' The author of the action is only required when the type's item code is "2".
        If glfClsSocialValida.RetornaCampoItemCodigo(CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)) = "2" Then
            If not supCampoPreenchido(CboAutorAcao) Then
                Exit Sub
            End If
        End If


        If not supCampoPreenchido(CboIndMatProc) Then
            Exit Sub
        End If


        ' When a loaded record's number was edited, the user must confirm. Answering No returns
        ' focus to the number and saves nothing.
        If not glfnrProcessoLido = "" And not glfnrProcessoLido = txtNrProcesso.Text Then
            If (supFMsgBox("Confirma a alteração do Número de Processo?", _
                    vbQuestion               _
                    + vbYesNo, _
                    0) = vbNo) Then
                supVoltaCampo(txtNrProcesso)
                exit sub
            End If
        End If

        Dim vMsgErro As String = ValidaTamanhoCampoNrProcesso
        If not vMsgErro = "" Then
            supSMsgBox(vMsgErro, vbExclamation + vbOKOnly)
            supVoltaCampo(txtNrProcesso)
            Exit Sub
        End If

       ' A matter indicator whose code evaluates to 1 requires at least one suspension code. An
       ' empty grid, or a single row without a code, fails. In the empty case a blank row is
       ' inserted so the user can type into it at once.
       If CboIndMatProc.ListIndex > -1 Then
            If Val(glfClsSocialValida.RetornaCampoItemCodigo(CboIndMatProc.ItemData(CboIndMatProc.ListIndex))) = 01 Then
                If glfGrid.Dados.Count = 0 Or (glfGrid.Dados.Count = 1 And glfGrid.Dados.Fields("CodSusp").AsString = "") Then
                    supSMsgBox("Necessário informar Código de Suspensão.", vbExclamation + vbOKOnly)
                    trgGrade.Enabled = True
                    If glfGrid.Dados.Count = 0 Then
                        glfGrid.Dados.Insert()
                        glfGrid.Atualiza()
                    End If
                    supVoltaCampo(trgGrade)
                    Exit Sub
                End If
            End If
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        Call supBeginTrans()

        ' A new key is inserted with all header columns. indAutoria gets -1 when no author is
        ' chosen, and the number and UF pass through Converte_Texto before quoting.
        If glfLogRegistroNovo Then
            lComando = "INSERT INTO ProcessoAdmJud ("
            lComando &= "TpInscricao, "
            lComando &= "NrInscricao, "
            lComando &= "tpProcesso, "
            lComando &= "nrProcesso, "
            lComando &= "ufVara, "
            lComando &= "codMunicipio, "
            lComando &= "idVara, "
            lComando &= "indAutoria, "
            lComando &= "indMatProc,"
            lComando &= "dsObservacao) "
            lComando &= "VALUES ("
            lComando &= glbTpInscricao
            lComando &= ", " & glbNrInscricao
            lComando &= ", " & CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)
            lComando &= ", """ & supDuplicaAspas(Converte_Texto(txtNrProcesso.Text)) & """"
            lComando &= ", """ & supDuplicaAspas(Converte_Texto(mskUfVara.Text)) & """"
            lComando &= ", " & CLng(mskCodMunicipio.Text)
            lComando &= ", " & CLng(mskIdVara.Text)
            If CboAutorAcao.ListIndex <> -1 Then
                lComando &= ", " & CboAutorAcao.ItemData(CboAutorAcao.ListIndex)
            Else
                lComando &= ", " & "-1"
            End If
            lComando &= ", " & CboIndMatProc.ItemData(CboIndMatProc.ListIndex)
            lComando &= ", """ & supDuplicaAspas(mskObservacao.Text) & """"
            lComando &= ")"

            If Not supCreateRecordset(lComando,0, _
                                    glbDatabase, _
                                    glbDataBaseODBC, _
                                    INSERT_TABELA, _
                                    glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                ' The new ID is read back by the same key used for the insert. The child rows
                ' below need it as ID_PROCESSO. If no row is found, the whole save is rolled back
                ' with a message.
                lComando = "SELECT ID FROM ProcessoAdmJud "
                lComando &= " WHERE "
                lComando &= " TpInscricao = " & glbTpInscricao
                lComando &= " AND NrInscricao = " & glbNrInscricao
                lComando &= " AND tpProcesso = " & CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)
                lComando &= " AND nrProcesso = """ & supDuplicaAspas(Converte_Texto(txtNrProcesso.Text)) & """"

                If NOT supCreateRecordSet(lComando, _
                                        0, _
                                        glbDatabase, _
                                        glbDataBaseODBC, _
                                        ABERTURA_SOMENTE_LEITURA, _
                                        glbPlataforma, _
                                        snpRecordSetAux) Then
                    supRollback()
                    Exit Sub
                ElseIf not snpRecordSetAux.eof Then
                    glfIdProcesso = snpRecordSetAux("ID").value
                Else
                    supSMsgBox("Falha ao cobsultar ID, gravação falhou.", vbExclamation + vbOKOnly)
                    supRollback()
                    exit sub
                End If
            End IF
        Else
            ' An existing record is updated by its ID. The type and number can therefore change
            ' here, which is why Grava asks for confirmation first.
            lComando = "UPDATE ProcessoAdmJud SET "
            lComando &= "tpProcesso = " & CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)
            lComando &= ", nrProcesso = """ & supDuplicaAspas(txtNrProcesso.Text) & """"
            lComando &= ", ufVara = """ & supDuplicaAspas(mskUfVara.Text) & """"
            lComando &= ", codMunicipio =  " & CLng(mskCodMunicipio.Text)
            lComando &= ", idVara = " & CLng(mskIdVara.Text)
            If CboAutorAcao.ListIndex <> -1 Then
                lComando &= ", indAutoria = " & CboAutorAcao.ItemData(CboAutorAcao.ListIndex)
            Else
                lComando &= ", indAutoria = -1"
            End If
            lComando &= ", indMatProc = " & CboIndMatProc.ItemData(CboIndMatProc.ListIndex)
            lComando &= ", dsObservacao = """ & supDuplicaAspas(mskObservacao.Text) & """"
            lComando &= " WHERE ID = " & glfIdProcesso

            If Not supCreateRecordset(lComando,0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  UPDATE_TABELA, _
                                  glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
         End If

        ' Rows deleted from the grid are removed only after the suspension reference check passes.
        ' A referenced suspension rolls back the header write too. The DELETE is limited to this
        ' process's ID, so stray IDs in the list cannot remove another process's rows.
        If not glfIdExcluidos = "" Then
            If ValidaConsistenciaIntegridadeCodigoSuspensao Then
                supRollback()
                Exit Sub
            End If

            lComando = "DELETE FROM Processo_Adm_Jud_Suspensao "
            lComando &= " WHERE ID_PROCESSO = " & glfIdProcesso
            lComando &= "  AND ID in (" & glfIdExcluidos & ")"

            If Not supCreateRecordset(lComando,0, _
                                    glbDatabase, _
                                    glbDataBaseODBC, _
                                    UPDATE_TABELA, _
                                    glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
        End if

        glfGrid.Dados.MoveFirst()

        ' Every grid row with a suspension code is written. Rows with ID 0 are new and inserted;
        ' the others are updated by ID and process. Rows without a code are skipped. Dates are
        ' sent as mm/dd/yyyy text.
        While Not glfGrid.Dados.EOF
            If not glfGrid.Dados.Fields("CodSusp").AsString = "" Then
                If glfGrid.Dados.Fields("ID").AsInteger = 0 Then
                    lComando = "INSERT INTO Processo_Adm_Jud_Suspensao (ID_Processo, CD_Suspensao, indSusp, dtDecisao, indDeposito) "
                    lComando &= " VALUES (" & glfIdProcesso
                    lComando &= ", " & CLng(glfGrid.Dados.Fields("CodSusp").AsString)
                    lComando &= ", " & glfGrid.Dados.Fields("IndSus").AsInteger
                    lComando &= ", '" & VB6Methods.Format6(glfGrid.Dados.Fields("DataDesc").AsString, "mm/dd/yyyy", 0, 0) & "'"
                    lComando &= ", " & glfGrid.Dados.Fields("DepMon").AsInteger
                    lComando &= ")"

                    If Not supCreateRecordset(lComando,0, _
                                            glbDatabase, _
                                            glbDataBaseODBC, _
                                            INSERT_TABELA, _
                                            glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End IF
                Else
                    lComando = "UPDATE Processo_Adm_Jud_Suspensao "
                    lComando &= " SET CD_Suspensao = " & CLng(glfGrid.Dados.Fields("CodSusp").AsString)
                    lComando &= ", indSusp = " & glfGrid.Dados.Fields("IndSus").AsInteger
                    lComando &= ", dtDecisao = '" & VB6Methods.Format6(glfGrid.Dados.Fields("DataDesc").AsDate, "mm/dd/yyyy", 0, 0) & "'"
                    lComando &= ", indDeposito = " & glfGrid.Dados.Fields("DepMon").AsInteger
                    lComando &= " WHERE ID_PROCESSO = " & glfIdProcesso
                    lComando &= " AND ID = " & glfGrid.Dados.Fields("ID").AsInteger

                    If Not supCreateRecordset(lComando,0, _
                                            glbDatabase, _
                                            glbDataBaseODBC, _
                                            UPDATE_TABELA, _
                                            glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                 End If
            End If

            glfGrid.Dados.MoveNext()
        End While

        ' The audit entry is prefixed "INC" for a new record or "ALT" for a change, followed by
        ' the registration, the type ItemData and the number.
        Call supLogAtualizacao(sbbButtonBar.Menu, _
                               If(glfLogRegistroNovo, _
                                   "INC", _
                                   "ALT") & " PROCESSOADMJUD-" & _
                               "TpInscricao:" & glbTpInscricao & " " & _
                               "NrInscricao:" & glbNrInscricao & " " & _
                               "tpProcesso:" & CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex) & " " & _
                               "nrProcesso:" & txtNrProcesso.Text)

        Call supCommitTrans()

        ' Events are queued only after commit. An existing process raises an S-1070 change plus
        ' S-1005 and S-1010 changes for branches and pay items tied to it; a new one raises only
        ' an S-1070 inclusion. The type is passed as the combo's ListIndex.
        If Not glfLogRegistroNovo Then
            EnviarParaFilaEsocial(CRUD.Alterar, CboTipoProcesso.ListIndex, txtNrProcesso.Text)
            EnviarParaFilaEsocial_S1005(glfIdProcesso)
            EnviarParaFilaEsocial_S1010(glfIdProcesso)
        Else
            EnviarParaFilaEsocial(CRUD.Incluir, CboTipoProcesso.ListIndex, txtNrProcesso.Text)
        End If

  	    ' A successful save clears the form, so the next key must be looked up again.
  	    supLimpaForm(Form)
        exit sub
    ' supVerificaErro decides the recovery. Result 1 retries the failing statement with Resume.
    ' Result 2 clears the form and restores the mouse pointer. Anything else simply leaves.
    TrataErro:
        Select Case supVerificaErro(Err)
            Case 1: Resume
            Case 2:
                supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Case else: exit sub
         End Select
    End Sub
    
     ''' <summary>
     ''' Queues an S-1010 change for every pay item, in any company database of the registration,
     ''' that points at this process in any of its four process columns and has a positive nature
     ''' code. A fresh key is taken from the layout class for each pay item.
     ''' </summary>
     Private sub EnviarParaFilaEsocial_S1010(pidProcesso as Integer)
        dim lClsLayoutS1010 = new clseSocialLayoutS1010
        Dim lChaveS1010 = New ChaveS1010
        Dim snpVerba as DAORecordset
        dim snpEmpresaAux as DAORecordset

        dim lConsulta as String = ""

     Try
            lConsulta = "Select V.nmFisicoDB, V.cdempresa" & _
                        ", V.TpInscricao, V.NrInscricao"

            lConsulta &= " From GPview_eSocial_Empresa V"
            lConsulta &= " Where V.tpInscricao = " & glbTpInscricao
            lConsulta &= " And V.NrInscricao = " & glbNrInscricao

            Call supConsultaSQL(lConsulta,0, _
                                  glbDataBaseODBC, _
                                  snpEmpresaAux) 
            ' The company list is turned into one UNION query, one SELECT per company. If no
            ' company was found the string stays empty and nothing is queued.
            lConsulta = ""
            While not snpEmpresaAux.EOF

                lConsulta &= " SELECT " & snpEmpresaAux("CdEmpresa").Value & " as cdEmpresa, " & _
                                          snpEmpresaAux("tpInscricao").Value & " as TpInscricao, " & _
                                          snpEmpresaAux("nrInscricao").Value & " as NrInscricao, cdVerba " & _
                             "  FROM " & snpEmpresaAux("nmFisicoDB").Value & ".dbo.Verba V"
                lConsulta &= "        LEFT JOIN ProcessoAdmJud PAJCP ON PAJCP.ID = V.ID_PROCESSO_CP"
                lConsulta &= "        LEFT JOIN ProcessoAdmJud PAJIRRF ON PAJIRRF.ID = V.ID_PROCESSO_IRRF"
                lConsulta &= "        LEFT JOIN ProcessoAdmJud PAJFGTS ON PAJFGTS.ID = V.ID_PROCESSO_FGTS"
                lConsulta &= "        LEFT JOIN ProcessoAdmJud PAJCS ON PAJCS.ID = V.ID_PROCESSO_CS"
                lConsulta &= "  WHERE (PAJCP.ID = " & pidProcesso & " OR PAJIRRF.ID = " & pidProcesso & " OR PAJFGTS.ID = " & pidProcesso & " OR PAJCS.ID = " & pidProcesso & " )"
                lConsulta &= "    AND V.cdNaturezaRubrica > 0 "
                snpEmpresaAux.MoveNext()
                If not snpEmpresaAux.EOF then
                    lConsulta &= " UNION "
                End if
            End While
            snpEmpresaAux.Close()

            if (lConsulta = "") then
                Exit Sub
            end if

            Call supConsultaSQL(lConsulta,0, _
                                  glbDataBaseODBC, _
                                  snpVerba)

            while not snpVerba.EOF

                lChaveS1010 = lClsLayoutS1010.ObterChave()

                lChaveS1010.CdEmpresa = snpVerba("CdEmpresa").Value
                lChaveS1010.TpInsc = snpVerba("tpInscricao").Value
                lChaveS1010.NrInsc = snpVerba("nrInscricao").Value
                lChaveS1010.CdVerba = snpVerba("cdVerba").Value

                lClsLayoutS1010.Alterar(lChaveS1010)

                snpVerba.MoveNext()

            End While

            snpVerba.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Queues S-1005 changes for the active branches of companies tied to this registration through
    ''' the parameters table (cdEmpresaAgrupadora), when the company's FPAS installation points at
    ''' this process via FAP or RAT. Each distinct branch control number is sent once.
    ''' </summary>
    Private sub EnviarParaFilaEsocial_S1005(pidProcesso as Integer)
        dim lClsLayoutS1005 = new clseSocialLayoutS1005
        Dim lChaveS1005 = New ChaveS1005
        Dim snpFilial as DAORecordset
        dim snpEmpresaAux as DAORecordset

        dim lConsulta as String = ""

        Try
            lConsulta = "Select V.nmFisicoDB, V.cdempresa" &
                        ", V.TpInscricao, V.NrInscricao" &
                        " From eSocial_Parametros P" &
                        " Inner Join GPview_eSocial_Empresa V ON (V.cdempresa = P.cdEmpresaAgrupadora)"

            lConsulta = lConsulta & " Where P.tpInscricao = " & glbTpInscricao
            lConsulta = lConsulta & " And P.NrInscricao = " & glbNrInscricao

            Call supConsultaSQL(lConsulta,0, _
                                  glbDataBaseODBC, _
                                  snpEmpresaAux)
            lConsulta = ""
            While not snpEmpresaAux.EOF
                lConsulta &= " SELECT " & snpEmpresaAux("CdEmpresa").Value & " as cdEmpresa, " & _
                                          "F.cdFilial, " & _
                                          "F.nrInscricao nrCtrl, " & _
                                          "I.TpInscricao, I.NrInscricao "
                ' Installation and branch are combined without a join condition, so every active
                ' branch is paired with every matching installation. Duplicates of one branch are
                ' then collapsed by the break control below.
                lConsulta &= "   FROM " & snpEmpresaAux("nmFisicoDB").Value & ".dbo.InstalacaoFpas I, "
                lConsulta &= "        " & snpEmpresaAux("nmFisicoDB").Value & ".dbo.Filial F "
                lConsulta &= "  WHERE I.tpInscricao = " & snpEmpresaAux("tpInscricao").Value
                lConsulta &= "    AND I.NrInscricao = " & snpEmpresaAux("nrInscricao").Value
                lConsulta &= "    AND F.DT_DESATIVACAO IS NULL "
                lConsulta &= "    AND (I.ID_PROCESSO_FAP = " & pidProcesso & " OR I.ID_PROCESSO_RAT = " & pidProcesso & " )"
                snpEmpresaAux.MoveNext()
                If not(snpEmpresaAux.EOF) then
                    lConsulta &= " UNION "
                End If
            End While
            snpEmpresaAux.Close()
            if (lConsulta = "") then
                Exit Sub
            end if

            ' Sorting by the third column (nrCtrl) groups equal control numbers, which the break
            ' check relies on.
            lConsulta &= " ORDER BY 3"

            Call supConsultaSQL(lConsulta,0, _
                                  glbDataBaseODBC, _
                                  snpFilial)

            ' Break control: Alterar runs only when nrCtrl differs from the previous row. Rows
            ' with control numbers A, A, B therefore produce two calls. A single key object is
            ' reused and its fields are overwritten each time.
            Dim codFilial1005 as Short = 0            'Para controle de Quebra e somente alterar uma vez o S-1005 por Exec

            lChaveS1005 = lClsLayoutS1005.ObterChave(0, #12/30/1899#)

            while not snpFilial.EOF

                If (snpFilial("nrCtrl").Value <> codFilial1005) then

                    lChaveS1005.CdEmpresa = snpFilial("CdEmpresa").Value
                    lChaveS1005.cdCodigo = CShort(snpFilial("cdFilial").Value)
                    lChaveS1005.TpInsc = snpFilial("tpInscricao").Value
                    lChaveS1005.NrInsc = snpFilial("nrInscricao").Value

                    lClsLayoutS1005.Alterar(lChaveS1005)

                    codFilial1005 = snpFilial("nrCtrl").Value
                end if

                snpFilial.MoveNext()
            End While
            snpFilial.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the loaded process after confirmation and the reference check. A True result from
    ''' ValidaConsistenciaIntegridadeTabelas becomes non-zero in glbErro and stops the delete. For
    ''' an existing record, suspension rows are removed before the header in one transaction. Then
    ''' the change is logged, committed, sent as an S-1070 exclusion, and the form is cleared.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        If Not supConfirmaExclusao Then
            supVoltaCampo(CboTipoProcesso)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbErro = 0
        glbErro = ValidaConsistenciaIntegridadeTabelas
        If glbErro = 0 Then
            On Error GoTo TrataErro

            If Not glfLogRegistroNovo Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If
                Call supBeginTrans()

                ' Children are deleted first, so no suspension row remains pointing at a removed
                ' process ID. If either delete fails, the transaction is rolled back and the form
                ' keeps its data.
                Dim lComando As String = "DELETE FROM Processo_Adm_Jud_Suspensao WHERE "
                lComando &= " ID_PROCESSO = " & glfIdProcesso

                If Not supCreateRecordset(lComando,0, _
                                       glbDatabase, _
                                       glbDataBaseODBC, _
                                       EXCLUI_TABELA, _
                                       glbPlataforma) Then
                     supRollback()
                Else
                    lComando = "DELETE FROM ProcessoAdmJud WHERE "
                    lComando &= " ID = " & glfIdProcesso

                    If Not supCreateRecordset(lComando,0, _
                                            glbDatabase, _
                                            glbDataBaseODBC, _
                                            EXCLUI_TABELA, _
                                            glbPlataforma) Then
                        supRollback()
                    Else
                        Call supLogAtualizacao(sbbButtonBar.Menu, _
                                                "EXC PROCESSOADMJUD-" & _
                                                "TpInscricao:" & glbTpInscricao & " " & _
                                                "NrInscricao:" & glbNrInscricao & " " & _
                                                "tpProcesso:" & CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex) & " " & _
                                                "nrProcesso:" & txtNrProcesso.Text)

                       Call supCommitTrans()

                        EnviarParaFilaEsocial(CRUD.Excluir, CboTipoProcesso.ListIndex, txtNrProcesso.Text)

                        supLimpaForm(Form)
                    End If
                End If
            End If
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Same recovery scheme as Grava: 1 retries the statement, 2 clears the form, anything else leaves.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1: Resume
            Case 2:
                supLimpaForm(Form)
            Case Else: Exit Sub
        End Select
       VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Sends one S-1070 event for the process through the layout class. The key carries the type
    ''' value and the trimmed number, and the CRUD value selects include, change or exclude. An
    ''' exclusion also sets the validity end to glbDtRef.
    ''' </summary>
    private sub EnviarParaFilaEsocial(Oper as CRUD, ByVal parCboTipoProcesso as Short, ByVal parNrProcesso As String)
        Dim lclseSocialLayoutS1070 As new clseSocialLayoutS1070
        Dim lChaveS1070 as new ChaveS1070

        Try
            lChaveS1070 = lclseSocialLayoutS1070.ObterChave()

            lChaveS1070.TpProc = parCboTipoProcesso
            lChaveS1070.NrProc = Trim(parNrProcesso)

            Select Case Oper
                Case CRUD.Incluir
                    lclseSocialLayoutS1070.Incluir(lChaveS1070)
                Case CRUD.Alterar
                    lclseSocialLayoutS1070.Alterar(lChaveS1070)
                Case CRUD.Excluir
                    lChaveS1070.FimValid = glbDtRef   'Sempre ocorre no corrente ano/mes
                    lclseSocialLayoutS1070.Excluir(lChaveS1070)
            End Select

        Catch Ex as Exception
           supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
       End Try
    End Sub


    ''' <summary>
    ''' For grid column index 4, opens the calendar form modally. On desktop it is positioned from
    ''' the form and cell coordinates. A chosen date is written into the current cell by
    ''' supTGItemSelect, and TAB moves on so the cell is validated.
    ''' </summary>
    Sub trgGrade_ButtonClick()
        Try
            Dim lColuna As Integer
            lColuna = trgGrade.ColumnIndex

            Select Case lColuna
                Case 4
                     If supAmbienteDesktop Then
                         glbTopCalendario = mdiPrincipal.sbbButtonBar.Height + CObj(Form).Top + CObj(trgGrade).CellRectTop - 120
                         glbLeftCalendario = CObj(Form).Left + CObj(trgGrade).CellRectLeft + 1450
                     End If
                     CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
                     glbItemSelect = CStr(glbdtCalendario)
                     If glbItemSelect <> "" Then
                         Call supTGItemSelect(trgGrade)
                         SendKeys("{TAB}", False)
                         glbItemSelect = VB6VariantMethods.Null6
                     End If
                 End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the process lookup filtered by the selected type (only when ListIndex &gt; 0) and the
    ''' typed number. A selection is unpacked as type item data then number, and the record is
    ''' loaded. The flag stays raised during the lookup so txtNrProcesso_Leave does not start a
    ''' second lookup.
    ''' </summary>
    Sub txtNrProcesso_ButtonClick()

       Try
            glfLogConsultaProcessoAdmJud = True
            If CboTipoProcesso.ListIndex > 0 Then
                glbParametro = CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)
             Else
                glbParametro = "0"
            End If

            If Not Trim(txtNrProcesso.Text) = "" Then
                glbParametro1 = txtNrProcesso.Text
             Else
                glbParametro1 = ""
            End If

            Call ConsultaTabela_eSocial("ProcessoAdmJud", "")

            supVoltaCampo(CboTipoProcesso)

            If glbItemSelect <> "" Then
                ' Details are cleared before the key changes, so LocalizarRegistro starts from an
                ' empty grid and deletion list.
                LimparCamposParcial()
                glfClsSocialValida.DefinirComboBoxIndexPorItemData(CboTipoProcesso, supRetiraRetorno())
                txtNrProcesso.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                Call LocalizarRegistro()
             Else
                If CboTipoProcesso.ListIndex <= 0 Then
                    supVoltaCampo(txtNrProcesso)
                End If
            End If
            glfLogConsultaProcessoAdmJud = False
       Catch
            glfLogConsultaProcessoAdmJud = False
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
       End Try

    End Sub

    ''' <summary>
    ''' Resolves the typed key. With no record loaded yet, exactly one match loads it, several
    ''' matches open the lookup, and none prepares a new record. With a record already loaded, it
    ''' only revalidates the number length. Leaving toward the type combo does nothing, so the user
    ''' can change the type first.
    ''' </summary>
    Sub txtNrProcesso_Leave()
        Dim lMsgErro As string = ""

        Try

            If not supValidaCampo(txtNrProcesso) then
                Exit Sub
            End if

            If Form.ActiveControl6.Name = CboTipoProcesso.Name then '26/01/05 - Tratamento para não executar o leave quando for para o Combo
                Exit Sub
            End if

            If CboTipoProcesso.ListIndex > 0 Then
               glbParametro = CStr(CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex))
             Else
                glbParametro = "0"
             End If

            ' A blank number becomes "0", which is still added to the query as nrProcesso = "0".
            ' Only the case where both parameters are "0" stops before querying.
            If Not Trim(txtNrProcesso.Text) = "" Then
               glbParametro1 = txtNrProcesso.Text
             Else
                glbParametro1 = "0"
            End If

            ' For a record already loaded, an edited number must keep the exact length for its
            ' type before focus can leave.
            If not glfnrProcessoLido = "" Then
                lMsgErro = ValidaTamanhoCampoNrProcesso
                If not lMsgErro = "" Then
                    supSMsgBox(lMsgErro, vbExclamation + vbOKOnly)
                    supVoltaCampo(txtNrProcesso)
                    Exit Sub
                End If
            End If

            Dim lComando As String = "Select * from ProcessoAdmJud where"
            lComando &= "[TpInscricao] = " & glbTpInscricao & " and "
            lComando &= "[NrInscricao] = " & glbNrInscricao

            If Val(glbParametro) > 0 Then
                lComando &= " and tpProcesso = " & glbParametro
            End If

            If glbParametro1 <> "" Then
                lComando &= " and nrProcesso = """ & supDuplicaAspas(glbParametro1) & """"
            End If

            lComando = lComando & " Order By tpProcesso, nrProcesso"

            If glbParametro = "0" And glbParametro1 = "0" Then
                Call VerificaPreenchimentoChaves
                Exit Sub
            End If

            If Not supCreateRecordset(lComando,0, _
                                      glbDatabase, _
                                      glbDataBaseODBC, _
                                      ABERTURA_SOMENTE_LEITURA,glbPlataforma, snpProcessoAdmJud) Then
             End If

            If snpProcessoAdmJud.EOF Then
                lMsgErro = ValidaTamanhoCampoNrProcesso
                If not lMsgErro = "" Then
                    supSMsgBox(lMsgErro, vbExclamation + vbOKOnly)
                    supVoltaCampo(txtNrProcesso)
                    Exit Sub
                End If
            End If

            ' With a record already loaded, nothing is reloaded, so edits to the number stay as
            ' pending changes for Grava.
            If Not glfnrProcessoLido = "" Then
                Exit Sub
            End If

            ' More than one row can only come from a query without a type filter. Example: number
            ' "123" saved under two types. The user then picks one in the lookup, unless the
            ' lookup is already running.
            If snpProcessoAdmJud.RecordCount > 1 Then
                snpProcessoAdmJud.Close()
                LimparCamposParcial()
                If not glfLogConsultaProcessoAdmJud Then
                    txtNrProcesso_ButtonClick()
                End If
            Else
                If snpProcessoAdmJud.RecordCount = 1 Then
                    LimparCamposParcial()
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(CboTipoProcesso, snpProcessoAdmJud("tpProcesso").value)
                    txtNrProcesso.Text = snpProcessoAdmJud("nrProcesso").value
                    snpProcessoAdmJud.Close()
                    Call LocalizarRegistro()
                Else
                    ' No match means a new record. The details are cleared, the panel is enabled
                    ' if both keys are filled, and save is enabled only when type and number are
                    ' both present.
                    If snpProcessoAdmJud.RecordCount = 0 Then
                        glfLogRegistroNovo = True
                        Call LimparCamposParcial()
                        Call VerificaPreenchimentoChaves()
                        If not CboTipoProcesso.Text = "" And Not txtNrProcesso.Text = "" Then
                            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, false, false)
                        End If
                    End If
                End If
            End If


        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
         Finally
            if snpProcessoAdmJud IsNot Nothing then
                snpProcessoAdmJud.Close()
            end if
        End Try

    End Sub

    ''' <summary>
    ''' Defines the suspension grid. There is a hidden ID column, a 14-digit code, an indicator
    ''' combo, a decision date with a calendar button, and a yes/no deposit combo. Rows may be
    ''' inserted and deleted, and an empty row is dropped when leaving. MontaGrid must run after all
    ''' columns are added.
    ''' </summary>
    private sub InicializaGrade()
        trgGrade.Clear()

        glfGrid = new clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.PermiteExcluirRegistros = true
        glfGrid.PermiteInserirRegistros = true
        glfGrid.ExcluirLinhaVaziaAoSair = true
        glfGrid.Editavel = true
        glfGrid.PermiteOrdenarEditavel = false

        trgGrade.Editable = True

        If supAmbienteDesktop Then
            CObj(trgGrade).ExitMode = SUControls.SUGridSelectionExitMode.xtGridExitWhenChange
        End If

        '------------------------------------------------------------
        '-- Campo ID
        '------------------------------------------------------------
        glfGrid.AdicionaColuna("ID", SULibrary.enuGridColumnType.TEXTO, "ID")
        ' The hidden ID holds the database ID. Grava uses it to choose insert (0) or update, and
        ' glfGrid_AntesExcluir uses it to collect deleted rows.
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = false
            .Largura = 14
            .Tamanho = 18
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Esquerda
        End With

        '------------------------------------------------------------
        '-- Código de Suspensão
        '------------------------------------------------------------
        glfGrid.AdicionaColuna("CodSusp", SULibrary.enuGridColumnType.TEXTO, "Código de Suspensão")
        With glfGrid.ColunaPorNome("CodSusp")
            .Editavel = True
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = True
            .Largura = 14
            .Tamanho = 18
            ' The mask has 14 digit positions, so only numeric codes of up to 14 digits can be
            ' typed; Grava converts them with CLng.
            .Mascara = "##############"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Esquerda
        End With

        '------------------------------------------------------------
        '-- Indicativo de Suspensão da Exigibilidade
        '------------------------------------------------------------
        glfGrid.AdicionaColuna("IndSus", enuGridColumnType.COMBO, "Indicativo de Suspensão da Exigibilidade")
        With glfGrid.ColunaPorNome("IndSus")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = true
            .Tamanho = 69
            .Largura = 69
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Esquerda
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
        End With
        ' Indicator choices come from the "indSusp" list. CellValidate compares the codes
        ' extracted from these items against values such as 03, 14, 90 and 92.
        glfClsSocialValida.CarregaItensComboTrueGrid(glfGrid.ColunaPorNome("IndSus"),"indSusp")

        '------------------------------------------------------------
        '-- Data de Decisão
        '------------------------------------------------------------
        glfGrid.AdicionaColuna("DataDesc", enuGridColumnType.DATA, "Data de Descisão")
        With glfGrid.ColunaPorNome("DataDesc")
            .Editavel = True
            .ExibirBotaoConsulta = true
            .Obrigatorio = true
            .Tamanho = 16
            .Largura = 16
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Centro
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Centro
        End With

        '------------------------------------------------------------------------------
        '-- Depósito do Montante Integral
        '------------------------------------------------------------------------------
        glfGrid.AdicionaColuna("DepMon", enuGridColumnType.COMBO, "Depósito do Montante Integral")
        With glfGrid.ColunaPorNome("DepMon")
            .Editavel = True
            .ExibirBotaoConsulta = false
            .Obrigatorio = true
            .Tamanho = 15
            .Largura = 15
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Esquerda
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
        End With

        ' Deposit choices are a yes/no list for "indDeposito". CellValidate expects the extracted
        ' codes "S" and "N".
        glfClsSocialValida.CarregaItensComboTrueGridSimNao(glfGrid.ColunaPorNome("DepMon"),"indDeposito")

        glfGrid.MontaGrid()
    End sub

    ''' <summary>
    ''' Replaces the grid contents with the stored suspension rows of glfIdProcesso. The cursor is
    ''' left on the first row and the grid is redrawn and enabled. Focus then moves to the UF field.
    ''' </summary>
    private sub CarregaGrid()
        Dim snpProcessoAdmJudSusp as DAORecordset

        ' RECORDSET DE SUSPENSAO
        If Not supCreateRecordset("SELECT  * from Processo_Adm_Jud_Suspensao" & _
                                    " WHERE ID_PROCESSO = " & glfIdProcesso, _
                                    0,Nothing, _
                                    glbDataBaseODBC, _
                                    ABERTURA_SOMENTE_LEITURA,glbPlataforma, snpProcessoAdmJudSusp) Then
        End If

        glfGrid.Dados.DeleteAll()
        ' CARREGAR UM REGISTRO NO RECORDSET PARA CADA LINHA DA GRADE
        While Not snpProcessoAdmJudSusp.EOF
            glfGrid.Dados.Insert()
            glfGrid.Dados.Fields("ID").AsInteger = snpProcessoAdmJudSusp("ID").value
            glfGrid.Dados.Fields("CodSusp").AsString = snpProcessoAdmJudSusp("CD_SUSPENSAO").value
            glfGrid.Dados.Fields("IndSus").AsInteger = snpProcessoAdmJudSusp("indSusp").value
            glfGrid.Dados.Fields("DataDesc").AsDate = snpProcessoAdmJudSusp("dtDecisao").value
            glfGrid.Dados.Fields("DepMon").AsInteger = snpProcessoAdmJudSusp("indDeposito").value
            snpProcessoAdmJudSusp.MoveNext()
        End While

        glfGrid.Dados.MoveFirst()
        snpProcessoAdmJudSusp.Close()

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

        trgGrade.Enabled = True

        supVoltaCampo(mskUfVara)
    end sub

    ''' <summary>
    ''' Sets the number's maximum length from the type's ItemData. 8001 allows 21, 8002 allows 20,
    ''' 8003 allows 10, 8004 allows 16, and anything else allows 21. The existing text is cut to
    ''' fit. Example: a 20-character number under 8003 keeps its first 10 characters.
    ''' </summary>
    Private sub SetaTamanhoCampoNrProcesso()
        Select Case CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)
            Case 8001
                txtNrProcesso.MaxLength = 21
            Case 8002
                txtNrProcesso.MaxLength = 20
            Case 8003
                txtNrProcesso.MaxLength = 10
            Case 8004
                txtNrProcesso.MaxLength = 16
            Case Else
                txtNrProcesso.MaxLength = 21
        End Select

        txtNrProcesso.Text = Mid(txtNrProcesso.Text,1,txtNrProcesso.MaxLength)
    End Sub

    ''' <summary>
    ''' Returns an error message when the trimmed number does not have the exact length its type
    ''' requires, otherwise "". 8001 accepts 17 or 21, 8002 needs 20, 8003 needs 10 and 8004 needs
    ''' 16. Other types are not checked. Example: 19 characters under 8002 returns the 20-character
    ''' message.
    ''' </summary>
    Private Function ValidaTamanhoCampoNrProcesso() as String
        ValidaTamanhoCampoNrProcesso = "" 
        Select Case CboTipoProcesso.ItemData(CboTipoProcesso.ListIndex)
            Case 8001
                If not VB6Methods.Len6(Trim(txtNrProcesso.Text)) = 17 and not VB6Methods.Len6(Trim(txtNrProcesso.Text)) = 21  then
                    ValidaTamanhoCampoNrProcesso = "Para o Tipo de Processo Administrativo, o número do processo deve conter 17 ou 21 caracteres."
                End if
            Case 8002
                If not VB6Methods.Len6(Trim(txtNrProcesso.Text)) = 20 then
                    ValidaTamanhoCampoNrProcesso = "Para o Tipo de Processo Judicial, o número do processo deve conter 20 caracteres."
                End if
            Case 8003
                If not VB6Methods.Len6(Trim(txtNrProcesso.Text)) = 10 then
                    ValidaTamanhoCampoNrProcesso = "Para o Tipo de Processo Número de Benefício (NB) do INSS, o número do processo deve conter 10 caracteres."
                End if
            Case 8004
                If not VB6Methods.Len6(Trim(txtNrProcesso.Text)) = 16 then
                    ValidaTamanhoCampoNrProcesso = "Para o Tipo de Processo Processo FAP, o número do processo deve conter 16 caracteres."
                End if
        End Select
    End Function

End Class
