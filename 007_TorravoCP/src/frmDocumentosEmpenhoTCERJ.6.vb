' Saves a receipt for an empenho and fills the item-description fields of four tabs (bilhete,
' diária, documento, folha). GravaRecibo checks whether the receipt already exists with
' buscaDocRecibo, builds an INSERT or an UPDATE in glbSQL from the form fields, and runs it with
' supCreateRecordset. If the statement fails it calls sugRollback; if it succeeds it refreshes the
' empenho totals with buscaValoresEmpenho. Each lookup button writes the chosen code into its
' field and sends TAB, which raises that field's Leave handler. The Leave handler then loads a
' description of at most 120 characters from ItemPadrao, or else from ItensEmpenho.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDocumentosEmpenhoTCERJ

    Inherits SUControls.SUForm

#Region " Atributos de Uso Geral: "
    '=========================================
    'Atributos de Uso Geral:
    '=========================================

#End Region

#Region " Rotinas: Outros                                                           "
    ''' <summary>
    ''' Inserts or updates one RJ_DocumentoRecibo row and sets locUpdate, locValorAnterior,
    ''' locValorComprovado and glbServico for the rest of the form to use.
    ''' </summary>
    Private Sub GravaRecibo()
        ' The existence check uses year, empenho, subempenho, receipt number, UG and payment date,
        ' which are the same six values the UPDATE's WHERE clause matches on.
        If Not buscaDocRecibo(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), txtRecibo.Text, Val(mskcdUG.Text), Format6(mskDtPagamentoRecibo.Text, "MM/DD/YYYY", 0, 0)) Then
            ' 2 marks the insert path; the update branch sets 1.
            locUpdate = 2
            glbSQL = "INSERT INTO RJ_DocumentoRecibo ("
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "nrRecibo, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "nrCGCCPF, "
            glbSQL = glbSQL & "idTipoJuridico, "
            glbSQL = glbSQL & "vlRecibo, "
            glbSQL = glbSQL & "dsRecibo, "
            glbSQL = glbSQL & "dtEmissao, "
            glbSQL = glbSQL & "nmEmitente, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "tpRecibo, "
            glbSQL = glbSQL & "nmDestinatario, "
            glbSQL = glbSQL & "VALIDO) "
            glbSQL = glbSQL & "VALUES ("
            ' Val turns an empty or non-numeric field into 0, so numeric columns always get a
            ' number and never a blank.
            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & Val(mskAno.Text)
            ' Text values are wrapped in double quotes, and supDuplicaAspas doubles any embedded
            ' quote so the literal stays closed.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(mskEmpenho.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            ' idEmpenho is always 1 here, matching the "idEmpenho = 1" filter in the UPDATE and in
            ' the ItensEmpenho queries below.
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtRecibo.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)
            glbSQL = glbSQL & ", " & Val(mskCredorRecibo.Text)
            glbSQL = glbSQL & ", " & Val(mskCgcRecibo.Text)
            glbSQL = glbSQL & ", " & Val(mskTipoFornecedor.Text)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorRecibo.Text)
            ' An empty description is stored as a single space rather than an empty string; the
            ' UPDATE applies the same substitution.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(txtDescricaoRecibo.Text = "", " ", txtDescricaoRecibo.Text)) & Chr(34)
            ' Dates go in as #MM/DD/YYYY# literals, whatever format the mask displays.
            glbSQL = glbSQL & ", " & "#" & Format6(mskDataRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtRazaoRecibo.Text) & Chr(34)
            glbSQL = glbSQL & ", " & "#" & Format6(mskDtPagamentoRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
            ' ListIndex is zero-based, so the first combo entry is stored as 1 and the second as
            ' 2; with no selection, ListIndex -1 gives 0.
            glbSQL = glbSQL & ", " & cmbTipoRecibo.ListIndex + 1
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtDestinatarioRecibo.Text) & Chr(34)
            ' Concatenating the Boolean writes its text form into the statement.
            glbSQL = glbSQL & ", " & True
            glbSQL = glbSQL & ")"

            glbServico = "Inclusão: Recibo " & Trim(txtRecibo.Text)

        Else

            locUpdate = 1

            ' The key columns and dtMesMovimento are left out of SET, so an update never moves the
            ' row and keeps the month written when it was inserted.
            glbSQL = "UPDATE RJ_DocumentoRecibo SET "
            glbSQL = glbSQL & "cdFornecedor = " & Val(mskCredorRecibo.Text)
            glbSQL = glbSQL & ", nrCGCCPF = " & Val(mskCgcRecibo.Text)
            glbSQL = glbSQL & ", idTipoJuridico = " & Val(mskTipoFornecedor.Text)
            glbSQL = glbSQL & ", vlRecibo = " & supConverteNumeroFormatoAmericano(txtValorRecibo.Text)
            glbSQL = glbSQL & ", dsRecibo = " & Chr(34) & supDuplicaAspas(If(txtDescricaoRecibo.Text = "", " ", txtDescricaoRecibo.Text)) & Chr(34)
            glbSQL = glbSQL & ", dtEmissao = " & "#" & Format6(mskDataRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", nmEmitente = " & Chr(34) & supDuplicaAspas(txtRazaoRecibo.Text) & Chr(34)
            glbSQL = glbSQL & ", tpRecibo = " & cmbTipoRecibo.ListIndex + 1
            glbSQL = glbSQL & ", nmDestinatario = " & Chr(34) & supDuplicaAspas(txtDestinatarioRecibo.Text) & Chr(34)
            glbSQL = glbSQL & ", VALIDO = " & True
            glbSQL = glbSQL & " Where dtAnoEmpenho = " & Val(mskAno.Text)
            glbSQL = glbSQL & " And dtPagamento = " & "#" & Format6(mskDtPagamentoRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
            ' Here text keys use single quotes with apostrophes doubled by Replace, unlike the
            ' double-quoted literals of the INSERT.
            glbSQL = glbSQL & " And nrEmpenho = " & "'" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrRecibo = '" & Replace(txtRecibo.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' Reads the current snpDocumentos row before the change. The old value counts only if
            ' the row was VALIDO, so a row that was invalid gives a previous value of 0.
            locValorAnterior = If(snpDocumentos("VALIDO").Value, snpDocumentos("vlRecibo").Value, 0)

            glbServico = "Alteração: Recibo " & Trim(txtRecibo.Text)

        End If

        ' CDec parses the typed value before the statement runs, so text it cannot convert raises
        ' an exception and nothing is written.
        locValorComprovado = CDec(txtValorRecibo.Text)

        ' TipoRecordset.Execucao runs the statement without returning rows. On failure the routine
        ' restores the cursor, rolls back and leaves early, which skips the totals refresh and the
        ' Close below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub

        End If

        ' Recomputes the empenho amounts only after the write succeeded, so they include the
        ' receipt just saved.
        buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))

        ' snpDocumentos is closed only on this success path.
        snpDocumentos.Close()

    End Sub


    ''' <summary>
    ''' Accepts a payroll year from two years before the movement year up to the movement year
    ''' itself.
    ''' </summary>
    Private Sub mskAnoFolha_Leave() Handles mskAnoFolha.Leave

        ' An invalid or empty field skips the range checks and leaves the save button as it was.
        If supValidaCampo(mskAnoFolha) Then
            If supCampoPreenchido(mskAnoFolha) Then
                ' If the movement year is Y, then Y-2, Y-1 and Y pass; Y+1 and Y-3 are rejected
                ' and focus returns to the field.
                If Val(mskAnoFolha.Text) > Year(glbDtMovimento) Then
                    supSMsgBox("Ano inválido", 16)
                    supVoltaCampo(mskAnoFolha)
                    Exit Sub
                ElseIf Val(mskAnoFolha.Text) < Year(glbDtMovimento) - 2 Then
                    supSMsgBox("Ano inválido", 16)
                    supVoltaCampo(mskAnoFolha)
                    Exit Sub
                End If
                ' Once the year is valid, the key fields are locked and saving is enabled.
                DesabilitaChave()
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the ItemPadrao lookup and copies the chosen code into the bilhete item field.
    ''' </summary>
    Private Sub mskCdItemBilhete_ButtonClick() Handles mskCdItemBilhete.ButtonClick
        ' LocControle stays -1 while the lookup dialog is open and is reset to 0 afterwards.
        LocControle = -1
        modConsultaTabela.funConsultaTabela("ItemPadrao", True)
        LocControle = 0
        ' The lookup returns its result through the global glbItemSelect; an empty value means
        ' nothing was chosen and the field is left alone.
        If glbItemSelect <> "" Then
            mskCdItemBilhete.Text = CStr(glbItemSelect)
            ' Clearing the global keeps a later lookup from reusing this selection.
            glbItemSelect = VB6VariantMethods.Null6
            ' TAB moves focus out of the field, which raises mskCdItemBilhete_Leave and loads the
            ' description.
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Fills txtDescricaoBilhete in two steps: first from the standard item whose code was typed,
    ''' then, if the description is still empty, from the empenho's own item text.
    ''' </summary>
    Private Sub mskCdItemBilhete_Leave() Handles mskCdItemBilhete.Leave
        Dim bssRows1 As VBLibrary.DAORecordset

        locDescricao = ""

        ' An empty code skips the ItemPadrao step and goes straight to the fallback check.
        If mskCdItemBilhete.Text <> "" Then
            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL & " WHERE cdItemPadrao = " & Val(mskCdItemBilhete.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Leitura, glbPlataforma, bssRows1) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not bssRows1.EOF Then
                ' A found standard item always replaces the description, cut to 120 characters,
                ' and the handler returns without consulting ItensEmpenho.
                txtDescricaoBilhete.Text = Strings.Left(bssRows1("dsItemPadrao1").Value, 120)
                bssRows1.Close()
                Exit Sub
            Else
                supSMsgBox("Item Padrao não cadastrado!", 48)
                ' An unknown code is cleared, and control falls through to the fallback.
                mskCdItemBilhete.Text = ""
                bssRows1.Close()
            End If
        End If

        ' The fallback runs only when the description is blank, so text already typed or loaded is
        ' kept.
        If txtDescricaoBilhete.Text = "" Then

            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            ' This query reads the empenho from the globals glbNrEmpenho and
            ' glbSequenciaSubEmpenho, not from the form fields, and uses the movement database
            ' instead of the CP one.
            glbSQL = glbSQL & " WHERE nrEmpenho = " & "'" & glbNrEmpenho & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idempenho = 1 and idItem = 1"
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, bssRows1) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not bssRows1.EOF Then
                Do While Not bssRows1.EOF
                    ' Trimmed item texts are joined with no separator. For example, three rows of
                    ' 50 characters reach 100 after two, pass 120 at the third and stop; the
                    ' result is then cut to 120.
                    locDescricao = locDescricao & Trim(bssRows1("dsItem").Value)
                    If Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If
                    bssRows1.MoveNext()
                Loop
            End If
            ' With no matching rows, locDescricao is still empty and the description stays blank.
            txtDescricaoBilhete.Text = Strings.Left(locDescricao, 120)
            bssRows1.Close()

        End If
    End Sub

    ''' <summary>
    ''' Same lookup flow as the bilhete button, writing into mskCdItemDiaria.
    ''' </summary>
    Private Sub mskCdItemDiaria_ButtonClick() Handles mskCdItemDiaria.ButtonClick
        LocControle = -1
        modConsultaTabela.funConsultaTabela("ItemPadrao", True)
        LocControle = 0
        If glbItemSelect <> "" Then
            mskCdItemDiaria.Text = CStr(glbItemSelect)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Same two-step fill as the bilhete handler, targeting txtDescricaoDiaria.
    ''' </summary>
    Private Sub mskCdItemDiaria_Leave() Handles mskCdItemDiaria.Leave

        Dim bssRows1 As VBLibrary.DAORecordset

        locDescricao = ""

        If mskCdItemDiaria.Text <> "" Then
            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL & " WHERE cdItemPadrao = " & Val(mskCdItemDiaria.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Leitura, glbPlataforma, bssRows1) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not bssRows1.EOF Then
                txtDescricaoDiaria.Text = Strings.Left(bssRows1("dsItemPadrao1").Value, 120)
                bssRows1.Close()
                Exit Sub
            Else
                ' The code is cleared, and the empenho's item text is used if the description is
                ' blank.
                supSMsgBox("Item Padrao não cadastrado!", 48)
                mskCdItemDiaria.Text = ""
                bssRows1.Close()
            End If
        End If

        If txtDescricaoDiaria.Text = "" Then

            ' Fallback: concatenates up to 120 characters of the empenho's item text.
            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            glbSQL = glbSQL & " WHERE nrEmpenho = " & "'" & glbNrEmpenho & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idempenho = 1 and idItem = 1"
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, bssRows1) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not bssRows1.EOF Then
                Do While Not bssRows1.EOF
                    locDescricao = locDescricao & Trim(bssRows1("dsItem").Value)
                    If Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If
                    bssRows1.MoveNext()
                Loop
            End If
            txtDescricaoDiaria.Text = Strings.Left(locDescricao, 120)
            bssRows1.Close()

        End If
    End Sub

    ''' <summary>
    ''' Same lookup flow as the bilhete button, writing into mskCdItemDoc.
    ''' </summary>
    Private Sub mskCdItemDoc_ButtonClick() Handles mskCdItemDoc.ButtonClick
        LocControle = -1
        modConsultaTabela.funConsultaTabela("ItemPadrao", True)
        LocControle = 0
        If glbItemSelect <> "" Then
            mskCdItemDoc.Text = CStr(glbItemSelect)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Same two-step fill as the bilhete handler, targeting txtDescricaoDoc.
    ''' </summary>
    Private Sub mskCdItemDoc_Leave() Handles mskCdItemDoc.Leave

        Dim bssRows1 As VBLibrary.DAORecordset

        locDescricao = ""

        If mskCdItemDoc.Text <> "" Then
            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL & " WHERE cdItemPadrao = " & Val(mskCdItemDoc.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Leitura, glbPlataforma, bssRows1) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not bssRows1.EOF Then
                txtDescricaoDoc.Text = Strings.Left(bssRows1("dsItemPadrao1").Value, 120)
                bssRows1.Close()
                Exit Sub
            Else
                supSMsgBox("Item Padrao não cadastrado!", 48)
                mskCdItemDoc.Text = ""
                bssRows1.Close()
            End If
        End If

        ' Only an empty description is replaced from ItensEmpenho.
        If txtDescricaoDoc.Text = "" Then

            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            glbSQL = glbSQL & " WHERE nrEmpenho = " & "'" & glbNrEmpenho & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idempenho = 1 and idItem = 1"
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, bssRows1) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not bssRows1.EOF Then
                Do While Not bssRows1.EOF
                    locDescricao = locDescricao & Trim(bssRows1("dsItem").Value)
                    If Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If
                    bssRows1.MoveNext()
                Loop
            End If
            txtDescricaoDoc.Text = Strings.Left(locDescricao, 120)
            bssRows1.Close()

        End If
    End Sub

    ''' <summary>
    ''' Same lookup flow as the bilhete button, writing into mskCdItemFolha.
    ''' </summary>
    Private Sub mskCdItemFolha_ButtonClick() Handles mskCdItemFolha.ButtonClick
        LocControle = -1
        modConsultaTabela.funConsultaTabela("ItemPadrao", True)
        LocControle = 0
        If glbItemSelect <> "" Then
            mskCdItemFolha.Text = CStr(glbItemSelect)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Same two-step fill as the bilhete handler, targeting txtDescricaoFolha.
    ''' </summary>
    Private Sub mskCdItemFolha_Leave() Handles mskCdItemFolha.Leave
        Dim bssRows1 As VBLibrary.DAORecordset

        locDescricao = ""

        If mskCdItemFolha.Text <> "" Then
            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL & " WHERE cdItemPadrao = " & Val(mskCdItemFolha.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Leitura, glbPlataforma, bssRows1) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not bssRows1.EOF Then
                txtDescricaoFolha.Text = Strings.Left(bssRows1("dsItemPadrao1").Value, 120)
                bssRows1.Close()
                Exit Sub
            Else
                supSMsgBox("Item Padrao não cadastrado!", 48)
                mskCdItemFolha.Text = ""
                bssRows1.Close()
            End If
        End If

        ' Only an empty description is replaced from ItensEmpenho.
        If txtDescricaoFolha.Text = "" Then

            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            glbSQL = glbSQL & " WHERE nrEmpenho = " & "'" & glbNrEmpenho & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idempenho = 1 And idItem = 1"
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura, glbPlataforma, bssRows1) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not bssRows1.EOF Then
                Do While Not bssRows1.EOF
                    locDescricao = locDescricao & Trim(bssRows1("dsItem").Value)
                    If Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If
                    bssRows1.MoveNext()
                Loop
            End If
            ' The result is cut to 120 characters, the same limit the ItemPadrao path uses.
            txtDescricaoFolha.Text = Strings.Left(locDescricao, 120)
            bssRows1.Close()

        End If
    End Sub

#End Region

End Class
