' Maintains product records in the Produto table for three kinds of product (Material, Bens and
' Obras), chosen by the text of txtNomeTabela, which sets locProduto to 1, 2 or 3 and so picks the
' lookup tables and the classification search used. Leaving mskcdProduto loads an existing row
' into the fields, keeps its stored description and unit in glfMaterial, builds glfProduto and,
' under MG, reads the change history into glfHistorico. The Grava and Exclui toolbar events then
' compare against that loaded state and write inside a transaction, logging each change through
' supLogAtualizacao and rolling back on any failed step. Under MG, a changed description or unit
' first opens the Picture3 panel for a date and a justification, and its confirm button fires
' Grava again. InicializaObjetos clears all of this state, so each product cycle starts from the
' code field.
Imports System.Drawing.Color
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary
Imports VBLibrary.DAODatabase
Imports VBLibrary
Imports SULibrary

Public Class frmMaterialLC
#Region "Variáveis form frmMaterial"

    ''' <summary>
    ''' Opened and closed inside mskcdProduto_Leave; only that method reads it.
    ''' </summary>
    Dim snpProduto As VB6.DAORecordset
    ''' <summary>
    ''' Used as a flag: Form_Load stores True, which becomes -1 in a Short, and the first Paint
    ''' clears it so the form is cleared only once.
    ''' </summary>
    Dim locPrimeiraVez As Short
    Dim locString As String = ""        'Variável de retorno das funções de procura.
    ''' <summary>
    ''' Set to 1, 2 or 3 by txtNomeTabela_Change; stays 0 until a table name is set, in which case
    ''' no Select Case branch that depends on it runs. Saved as tpMaterial.
    ''' </summary>
    Dim locProduto As Short             'Variável de escolha, qual produto: Material, Bens ou Obras
    ''' <summary>
    ''' Reset to 0 at the start of each save and set to -1 only when the save builds an INSERT; it
    ''' picks the "Inc " or "Alt " prefix of the log text.
    ''' </summary>
    Dim locInclui As Short

    ''' <summary>
    ''' Shared recordset, reused by subCarregaHistorico and by the TCE material type list in
    ''' Form_Load.
    ''' </summary>
    Dim snpxRef As VB6.DAORecordset
    ''' <summary>
    ''' In-memory copy of the PRODUTO_HISTORICO rows for the current product, ordered by date then
    ''' sequence. Its last row gives the latest change date and the sequence number the next history
    ''' insert adds 1 to. The grid trgHistorico reads from it row by row.
    ''' </summary>
    Private glfHistorico As New clsContainer
    ''' <summary>
    ''' Holds one row with the trimmed stored description and unit of the loaded product. Count &gt;
    ''' 0 means an existing product was loaded, which is the condition for the MG justification and
    ''' history logic.
    ''' </summary>
    Private glfMaterial As New clsContainer
    ''' <summary>
    ''' Description normalised by clsMaterialRepository.RetornaDescricaoUnica during save, then
    ''' written to the descricao_unica column.
    ''' </summary>
    Private glfDsProduto As String = "" '19641
    ''' <summary>
    ''' Unit code as loaded from the database; at save, a difference from the field triggers the
    ''' duplicate description/unit check. Reset to 0 between products.
    ''' </summary>
    Private glfCdUnidadeMedida As Integer '19641
    ''' <summary>
    ''' DESCRICAO_UNICA as loaded; compared case-insensitively with the newly computed value to
    ''' decide whether to run the duplicate check.
    ''' </summary>
    Private glfDescricaoUnica As String = "" '19641
    ''' <summary>
    ''' Material object for the loaded code. It is Nothing for code 0 or when Inicializa fails. When
    ''' set, it blocks classification changes that it does not permit and supplies the unit to
    ''' restore after an invalid entry.
    ''' </summary>
    Dim glfProduto As clsMaterial
#End Region

    ''' <summary>
    ''' Rebuilds glfHistorico from PRODUTO_HISTORICO for the code currently in mskcdProduto, then
    ''' sizes the grid to the row count. If the query cannot be opened it exits with the container
    ''' already emptied.
    ''' </summary>
    Public Sub subCarregaHistorico()
        Try
            ' Cleared first so that repeated calls (on load and again from Grava) do not append
            ' duplicate rows.
            glfHistorico.DeleteAll()
            glbSQL = "SELECT * FROM PRODUTO_HISTORICO "
            glbSQL &= " WHERE cdMaterial = " & mskcdProduto.Text

            ' This order matters because callers use MoveLast to mean the most recent change and
            ' the highest sequence number on that date.
            glbSQL &= " ORDER BY dtAlteracao, nrSequencia"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpShortSnapshot, glbPlataforma, snpxRef) Then Exit Sub
            While Not snpxRef.EOF
                glfHistorico.Insert()
                glfHistorico.FieldByName("dtAlteracao").AsDate = snpxRef("DtAlteracao").Value
                glfHistorico.FieldByName("nrSequencia").AsInteger = snpxRef("nrSequencia").Value
                glfHistorico.FieldByName("dsMaterial").AsString = snpxRef("dsMaterial").Value
                ' Stored as display text "code-description": unit 5 described as UN becomes
                ' "5-UN". Because of this the history column is a string, unlike glfMaterial's
                ' integer unit.
                glfHistorico.FieldByName("cdUnidadeMedida").AsString = snpxRef("cdUnidadeMedida").Value & "-" & funRetornoDescricao(snpxRef("cdUnidadeMedida").Value, "Unidademedida", "cdUnidadeMedida", "dsUnidadeMedida")
                snpxRef.MoveNext()

            End While
            snpxRef.Close()

            ' The grid is unbound; its row count decides how many rows trgHistorico_Fetch is asked
            ' for.
            trgHistorico.Rows = glfHistorico.Count
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' After a valid entry, focus moves on to the characteristics text on tab 1.
    ''' </summary>
    Private Sub cboTipoMaterialTCE_Leave() Handles cboTipoMaterialTCE.Leave
        Try
            If Not supValidaCampo(cboTipoMaterialTCE) Then Exit Sub
            supVoltaCampoComSSTab(SSTab, txtdsCaracteristica, 1)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub chkMatEstocavel_Leave() Handles chkMatEstocavel.Leave
        Try
            ' Skipped when focus went to the toolbar, so that clicking a toolbar button is not
            ' overridden by a focus jump.
            If Me.ActiveControl6 Is sbbButtonBar Then Exit Sub

            ' Outside PR the TCE material type combo is not shown, so focus jumps straight to the
            ' characteristics on tab 1.
            If glbUF.Value <> "PR" Then
                SSTab.Tab = 1
                supVoltaCampo(txtdsCaracteristica)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the justification panel without saving and turns back on the toolbar and tabs that
    ''' Grava's MG branch disabled. Histórico returns only when history rows exist.
    ''' </summary>
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Try
            SSTab.Enabled = True
            Picture3.Visible = False
            Me.FraSICOM.Enabled = False

            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
            If glfHistorico.Count > 0 Then
                sbbButtonBar.ButtonEnabled("Histórico") = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Hides the history grid that sbbButtonBar_OutrosEventos shows.
    ''' </summary>
    Private Sub cmdFecha_Click() Handles cmdFecha.Click
        Try
            trgHistorico.Visible = False
            cmdFecha.Visible = False
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Confirm button of the justification panel. Both the date and the justification must be
    ''' filled. It then runs the toolbar's Grava handler again, which now passes the MG check
    ''' because the justification is no longer blank.
    ''' </summary>
    Private Sub cmdGrava_Click() Handles CmdGrava.Click
        Try
            If Not supCampoPreenchido(Me.mskdtAlteracao) Then Exit Sub
            If Not supCampoPreenchido(Me.mskdsJustificativa) Then Exit Sub

            ' Grava was disabled when the panel opened; it is enabled again before being executed.
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonExecute("Grava")

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mskcdClasseReduzido_ButtonClick() Handles mskcdClasseReduzido.ButtonClick
        Try

            ' The lookup query number depends on the kind of product: 6 for Material, 39 for Bens,
            ' 40 for Obras.
            Select Case locProduto
                Case 1  'Material
                    funConsultaTabela(6, "", False)
                Case 2  'Bens
                    funConsultaTabela(39, "", False)
                Case 3  'Obras
                    funConsultaTabela(40, "", False)
            End Select

            supVoltaCampo(mskcdClasseReduzido)

            ' A non-empty selection is copied into the field, and a TAB is sent so the field's
            ' Leave validation runs on it.
            If glbItemSelect <> "" Then
                mskcdClasseReduzido.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mskcdProduto_ButtonClick() Handles mskcdProduto.ButtonClick
        Try
            ' Product lookups use query 12, 41 or 42 for Material, Bens and Obras, so each form
            ' lists only its own kind.
            Select Case locProduto
                Case 1  'Material
                    funConsultaTabela(12, "", False)
                Case 2  'Bens
                    funConsultaTabela(41, "", False)
                Case 3  'Obras
                    funConsultaTabela(42, "", False)
            End Select

            supVoltaCampo(Me.mskcdProduto)

            If glbItemSelect <> "" Then
                mskcdProduto.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mskcdUnidadeMedida_ButtonClick() Handles mskcdUnidadeMedida.ButtonClick
        Try
            ' Units of measure share one lookup (9) for all three kinds of product.
            funConsultaTabela(9, "", False)
            supVoltaCampo(Me.mskcdUnidadeMedida)
            If glbItemSelect <> "" Then
                mskcdUnidadeMedida.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the MG change date typed in the justification panel. A date must not fall before the
    ''' most recent history entry.
    ''' </summary>
    Private Sub mskDtAlteracao_Leave() Handles mskdtAlteracao.Leave
        Try
            If Not supValidaCampo(mskdtAlteracao) Then Exit Sub
            If String.IsNullOrEmpty(mskdtAlteracao.Text) Then Exit Sub

            ' Years before 1753 are refused. Because CDate throws on unparseable text, such text
            ' ends in the Catch message.
            If Year(CDate(mskdtAlteracao.Text)) < 1753 Then
                supSMsgBox("Ano inválido.", 48)
                supVoltaCampo(mskdtAlteracao)
                Exit Sub
            End If

            If glfHistorico.Count > 0 Then
                glfHistorico.MoveLast()
                ' DateDiff6 with "D" counts days from the typed date to the last history date. A
                ' positive result means the typed date is earlier: typed five days before the last
                ' change gives 5, so it is rejected, while the same day gives 0 and is allowed.
                If VB6VariantMethods.DateDiff6("D", mskdtAlteracao.Text, glfHistorico.FieldByName("dtAlteracao").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    supSMsgBox("Data de Alteração não pode ser inferior a última alteração.", 48)
                    ' On rejection the field is reset to the latest history date, the lowest value
                    ' it may take.
                    mskdtAlteracao.Text = glfHistorico.FieldByName("dtAlteracao").AsString
                    supVoltaCampo(mskdtAlteracao)
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mskFamiliaTCE_ButtonClick() Handles mskFamiliaTCE.ButtonClick
        ' An empty return means nothing was chosen, and the field is then left as it was.
        Dim locFamilia As String = funConsultaFamiliaTCE(glbPrefeitura.sgUF, glbPrefeitura.cdPais, glbPrefeitura.cdUF)

        If Not locFamilia = String.Empty Then
            mskFamiliaTCE.Text = locFamilia
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub
    ''' <summary>
    ''' Codes of 0 or blank are accepted with no description. A positive code whose description
    ''' lookup returns Nothing sends focus back to the field on tab 2.
    ''' </summary>
    Private Sub mskFamiliaTCE_Leave() Handles mskFamiliaTCE.Leave
        If Not supValidaCampo(mskFamiliaTCE) Then Exit Sub
        If Val(mskFamiliaTCE.Text) > 0 Then
            mskFamiliaTCE.Description = funRetornaDescricaoFamiliaTCE(CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF)
            If mskFamiliaTCE.Description = Nothing Then
                supVoltaCampoComSSTab(SSTab, mskFamiliaTCE, 2)
            End If
        End If
    End Sub
    Private Sub mskSubFamiliaTCE_ButtonClick() Handles mskSubFamiliaTCE.ButtonClick
        Dim locSubFamilia As String = ""

        ' A subfamily lookup needs the family code, so a blank or zero family stops here and sends
        ' focus to the family field.
        If Val(mskFamiliaTCE.Text) = 0 Then
            supSMsgBox("Para consultar a Subfamília é necessário que seja informado primeiro a Família.", 48)
            supVoltaCampoComSSTab(SSTab, mskFamiliaTCE, 2)
            Exit Sub
        End If
        locSubFamilia = funConsultaSubFamiliaTCE(CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.sgUF,
                                                                 glbPrefeitura.cdPais, glbPrefeitura.cdUF)

        If Not locSubFamilia = String.Empty Then
            mskSubFamiliaTCE.Text = locSubFamilia
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub
    ''' <summary>
    ''' Rules enforced: with a family set, the subfamily is required and must both exist and be
    ''' linked to that family. With no family, a subfamily of 0 is accepted and any positive one is
    ''' refused.
    ''' </summary>
    Private Sub mskSubFamiliaTCE_Leave() Handles mskSubFamiliaTCE.Leave
        Dim locAux As Boolean
        If supValidaCampo(mskSubFamiliaTCE) = True Then
            If Val(mskFamiliaTCE.Text) > 0 Then
                If supCampoPreenchidoTab(mskSubFamiliaTCE, SSTab, 2) = False Then
                    Exit Sub
                End If
            Else
                If Val(mskSubFamiliaTCE.Text) > 0 Then
                    supSMsgBox("Necessário que seja informado primeiro a Família.", 48)
                    supVoltaCampo(mskSubFamiliaTCE)
                End If
                Exit Sub
            End If

            mskSubFamiliaTCE.Description = funRetornaDescricaoSubFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)
            ' A description found means the code exists; only then is its link to the family
            ' checked. A missing description for a positive code returns focus to the field.
            If Not mskSubFamiliaTCE.Description = "" Then
                locAux = funSubfamiliaTCEVinculadoFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)
                If locAux = False Then
                    supVoltaCampo(mskSubFamiliaTCE)
                    Exit Sub
                End If
            Else
                If Val(mskSubFamiliaTCE.Text) > 0 Then
                    supVoltaCampo(mskSubFamiliaTCE)
                End If
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the loaded product. Two reference checks run before confirmation, and only after
    ''' confirmation and authorisation does the transaction start. Inside the transaction the log
    ''' entry is written first, then the Produto row, the MG history rows and, when integrated with
    ''' CM, the CM supplier and organ rows. Any failed step rolls back and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErroInicial

        Dim locEvento As String = ""
        If Not supPermiteExclusao(Me, False, True) Then Exit Sub

        ' A False result blocks deletion: focus goes back to the description on tab 0 and nothing
        ' is changed.
        If Not funCMXRefMaterial(CInt(mskcdProduto.Text)) Then
            SSTab.Tab = 0
            supSMsgBox(String.Format("Não é possível excluir. Existem informações cadastradas no {0} para este Produto.", "GARMETIX CM"), 48)
            supVoltaCampo(txtdsProduto)
            Exit Sub
        End If
        ' Second block on deletion, using the second database connection, when processes or price
        ' surveys use this product.
        If XRefMaterial(CInt(mskcdProduto.Text), glbDataBaseODBC) = False Then
            SSTab.Tab = 0
            supSMsgBox("Não é possível excluir. Existem Processos ou Pesquisas de Preços cadastradas com este Produto.", 48)
            supVoltaCampo(txtdsProduto)
            Exit Sub
        End If
        If supConfirmaExclusao() = True Then

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            On Error GoTo TrataErro
            supBeginTrans()
            locEvento = "Exc Produto - cdMaterial = " & mskcdProduto.Text
            ' Text values are wrapped in double quotes with inner quotes doubled, so that a
            ' description such as 12" PIPE keeps its quote inside the log text.
            locEvento = locEvento & ",  dsMaterial: " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            locEvento = locEvento & ", daMaterial: " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            locEvento = locEvento & ", cdUnidadeMedida: " & Val(mskcdUnidadeMedida.Text)

            If Not supLogAtualizacao(sbbButtonBar.Menu, locEvento) Then
                supRollback()
                supLimpaForm(Me)
                Exit Sub
            End If
            ' An empty code becomes 0, keeping the statement well-formed; 0 matches no product
            ' row.
            glbSQL = "DELETE FROM Produto WHERE cdMaterial = " & If(String.IsNullOrEmpty(mskcdProduto.Text), 0, mskcdProduto.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                supRollback()
                supLimpaForm(Me)
                Exit Sub
            End If

            ' History rows exist only under MG, so only then are they removed with the product.
            If glbUF.Value = "MG" Then
                glbSQL = "DELETE FROM PRODUTO_HISTORICO WHERE cdMaterial = " & If(String.IsNullOrEmpty(mskcdProduto.Text), 0, mskcdProduto.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Me)
                    Exit Sub
                End If
            End If

            ' These two tables live in the CM database and are reached through the CM connection,
            ' database and platform globals.
            If glbInIntegradoCM Then
                glbSQL = "DELETE FROM MaterialFornecedor WHERE cdMaterial = " & If(String.IsNullOrEmpty(mskcdProduto.Text), 0, mskcdProduto.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDataBaseODBCCM, TipoRecordset.snpExecute, glbPlataformaCM) Then
                    supRollback()
                    supLimpaForm(Me)
                    Exit Sub
                End If

                glbSQL = "DELETE FROM ProdutoOrgao WHERE cdMaterial = " & If(String.IsNullOrEmpty(mskcdProduto.Text), 0, mskcdProduto.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDataBaseODBCCM, TipoRecordset.snpExecute, glbPlataformaCM) Then
                    supRollback()
                    supLimpaForm(Me)
                    Exit Sub
                End If
            End If

            supCommitTrans()

            ' On success the form is cleared, which leaves nothing selected.
            supLimpaForm(Me)
        End If

        Exit Sub
TrataErro:

        ' supVerificaErro decides the outcome: 1 makes Resume retry the failing statement, 2
        ' clears the form, and any other value just leaves.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

        Exit Sub
' Reached only from errors raised before the transaction began.
TrataErroInicial:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Sub
    ''' <summary>
    ''' Saves the product as an UPDATE when the code exists and as an INSERT otherwise. First come
    ''' the MG justification gate, the required-field checks, the RS family rules, authorisation,
    ''' the duplicate description/unit check and the classification guard. After that, in one
    ''' transaction: an optional history row, the product statement, then the log entry. A failure
    ''' at any step after the transaction starts rolls back and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim locInsereID As Short
        Dim snpxProduto As VB6.DAORecordset
        On Error GoTo TrataErroInicial

        ' Under MG, an existing product whose trimmed description or unit differs from the loaded
        ' snapshot needs a justification. If it is blank, the panel opens and the save stops;
        ' cmdGrava_Click restarts it. CDbl on an empty unit field raises an error, which is caught
        ' by TrataErroInicial.
        If glbUF.Value = "MG" And glfMaterial.Count > 0 Then
            If glfMaterial.FieldByName("dsMaterial").AsString <> Trim(txtdsProduto.Text) Or
                glfMaterial.FieldByName("cdUnidadeMedida").AsInteger <> CDbl(mskcdUnidadeMedida.Text) Then

                If Trim(mskdsJustificativa.Text) = "" Then
                    subCarregaHistorico()
                    sbbButtonBar.ButtonEnabled("Histórico") = False
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                    ' The change date starts at the latest history date, the earliest one
                    ' mskDtAlteracao_Leave will accept.
                    If glfHistorico.Count > 0 Then
                        glfHistorico.MoveLast()
                        mskdtAlteracao.Text = glfHistorico.FieldByName("dtAlteracao").AsString
                    End If
                    ' The tabs and the toolbar buttons are locked so the only way out of the panel
                    ' is its confirm or cancel button.
                    SSTab.Enabled = False
                    Picture3.Visible = True
                    Me.FraSICOM.Enabled = True
                    Picture3.Top = 1400
                    Picture3.Left = 150
                    supVoltaCampo(Me.mskdtAlteracao)
                    Exit Sub
                End If
            End If
        End If

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        ' Switched to the main tab so that the required-field prompts below point at visible
        ' controls.
        SSTab.Tab = 0
        If Not supCampoPreenchido(txtdsProduto) Then Exit Sub
        If Not supCampoPreenchido(txtdaProduto) Then Exit Sub
        If Not supCampoPreenchido(mskcdClasseReduzido) Then Exit Sub
        If Not supCampoPreenchido(mskcdUnidadeMedida) Then Exit Sub
        ' Under RS, a chosen family requires a subfamily that is linked to it; the final True
        ' argument differs from the call in the field's Leave handler.
        If glbUF.Value = "RS" Then
            If Val(mskFamiliaTCE.Text) > 0 Then
                If supCampoPreenchidoTab(mskSubFamiliaTCE, SSTab, 2) = False Then
                    Exit Sub
                Else
                    If funSubfamiliaTCEVinculadoFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF, True) = False Then
                        supVoltaCampoComSSTab(SSTab, mskSubFamiliaTCE, 2)
                        Exit Sub
                    End If
                End If
            End If
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        glfDsProduto = clsMaterialRepository.RetornaDescricaoUnica(txtdsProduto.Text) '19641
        '19641 
        If UCase(Trim(glfDescricaoUnica)) <> UCase(glfDsProduto) Or glfCdUnidadeMedida <> Val(mskcdUnidadeMedida.Text) Then
            ' A True result stops the save and returns focus to the description.
            If ExisteMaterialComMesmaDescricaoUnidadeMedida(enuTipoFonteReferencia.Proprio, CInt(Val(mskcdProduto.Text)), 0, glfDsProduto, CInt(Val(mskcdUnidadeMedida.Text))) Then
                supVoltaCampo(txtdsProduto)
                Exit Sub
            End If
        End If
        ' Repeats the classification guard from mskcdClasseReduzido_Leave, so the code sent to the
        ' database passes it as well; a refused change is reverted to the stored classification.
        If Not glfProduto Is Nothing Then
            If glfProduto.cdClasseReduzido <> Val(mskcdClasseReduzido.Text) Then
                If Not glfProduto.inPermiteAlteracaoClassificacao Then
                    supSMsgBox("Existe registro de movimentação para o bem patrimonial, alteração de classificação não permitida.", 48)
                    SSTab.Tab = 0
                    mskcdClasseReduzido.Text = glfProduto.cdClasseReduzido
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub
                End If
            End If
        End If
        locInclui = 0
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro
        supBeginTrans()

        ' Same condition as the gate above. Reaching it means the justification is filled, so one
        ' history row is written before the product changes.
        If glbUF.Value = "MG" And glfMaterial.Count > 0 Then
            If glfMaterial.FieldByName("dsMaterial").AsString <> Trim(txtdsProduto.Text) Or
                glfMaterial.FieldByName("cdUnidadeMedida").AsInteger <> CDbl(mskcdUnidadeMedida.Text) Then

                glfHistorico.MoveLast()
                glbSQL = "INSERT INTO PRODUTO_HISTORICO (NrSequencia, cdMaterial, dsMaterial, cdUnidadeMedida, dsJustificativa, dtAlteracao, cdUsuario)"
                ' Sequence is the last history row's number plus one, so a last sequence of 3
                ' inserts 4.
                glbSQL &= " VALUES (" & glfHistorico.FieldByName("nrSequencia").AsInteger + 1
                glbSQL &= ", " & mskcdProduto.Text
                ' The history row stores the old description and unit from glfMaterial, that is,
                ' the values being replaced, not the new ones.
                glbSQL &= ", """ & supDuplicaAspas(glfMaterial.FieldByName("dsMaterial").AsString) & """"
                glbSQL &= ", " & glfMaterial.FieldByName("cdUnidadeMedida").AsInteger
                glbSQL &= ", """ & supDuplicaAspas(Trim(mskdsJustificativa.Text)) & """"
                ' The date is written as YYYY-MM-DD between # delimiters.
                glbSQL &= ", #" & VB6Methods.Format6(mskdtAlteracao.Text, "YYYY-MM-DD", 0, 0) & "#"
                glbSQL &= ", " & CInt(glbCdUsuario) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Me)
                    Exit Sub
                End If
            End If
        End If

        ' An existing row for this code turns the save into an UPDATE; no row makes it an INSERT.
        glbSQL = "Select * from Produto Where cdMaterial = " & mskcdProduto.Text
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpShortSnapshot, glbPlataforma, snpxProduto) Then
            supRollback()
            supLimpaForm(Me)
            Exit Sub
        End If

        If Not snpxProduto.EOF Then
            glbSQL = "UPDATE Produto SET "
            ' tpMaterial is rewritten from the form's kind on every update.
            glbSQL = glbSQL & "tpMaterial = " & locProduto
            glbSQL = glbSQL & ", dsMaterial = " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            glbSQL = glbSQL & ", daMaterial = " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            glbSQL = glbSQL & ", CdClasseReduzido = " & Val(mskcdClasseReduzido.Text)
            glbSQL = glbSQL & ", cdUnidadeMedida = " & Val(mskcdUnidadeMedida.Text)

            ' The stockable flag is written only for MATERIAL: unchecked stores 0 and checked
            ' stores -1. Other kinds keep their stored value.
            If Me.txtNomeTabela.Text = "MATERIAL" Then
                If chkMatEstocavel.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & ", inEstocavel = " & 0
                Else
                    glbSQL = glbSQL & ", inEstocavel = " & -1
                End If
            End If

            ' Physical location control follows the stockable checkbox for MATERIAL and is forced
            ' to 0 for Bens and Obras.
            If txtNomeTabela.Text = "MATERIAL" Then
                If chkMatEstocavel.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & ", inControleLocalFisico = 0"
                Else
                    glbSQL = glbSQL & ", inControleLocalFisico =-1"
                End If
            Else
                glbSQL = glbSQL & ", inControleLocalFisico = 0"
            End If

            ' The purchase value is converted by supConverteNumeroFormatoAmericano before being
            ' placed in the SQL text.
            glbSQL = glbSQL & ", vlUltimaCompra = " & supConverteNumeroFormatoAmericano(txtvlCompra.Text)
            glbSQL = glbSQL & ", dsCaracteristica = " & """" & supDuplicaAspas(txtdsCaracteristica.Text) & """"
            ' ItemData holds the type code loaded in Form_Load; with no item selected the column
            ' is set to NULL.
            If Me.cboTipoMaterialTCE.ListIndex > -1 Then
                glbSQL = glbSQL & ", idTipoObjetoDespesa = " & cboTipoMaterialTCE.ItemData(cboTipoMaterialTCE.ListIndex)
            Else
                glbSQL = glbSQL & ", idTipoObjetoDespesa = NULL"
            End If
            ' The typed family and subfamily codes are turned into key IDs. Both become NULL when
            ' the family is 0, so a subfamily entered without a family is not saved.
            glbSQL = glbSQL & ", FK_TIPO_FAMILIA_TCE = " & If(Val(mskFamiliaTCE.Text) > 0, funRetornaPKIDFamiliaTCE(CShort(Val(mskFamiliaTCE.Text))), "NULL")
            glbSQL = glbSQL & ", FK_TIPO_SUBFAMILIA_TCE = " & If(Val(mskFamiliaTCE.Text) > 0, funRetornaPKIDSubFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text))), "NULL")
            glbSQL = glbSQL & ", descricao_unica = " & clsSQL.StringToSQL(glfDsProduto, False) '19641
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdMaterial = " & mskcdProduto.Text
        Else

            ' The code source depends on the inOrdemSistema parameter: 2 means the user types the
            ' code, which is then required; 0 takes funProximoNumero; 1 takes funNovoMaterial(0).
            ' With 0, 1 or any other value, locInsereID is -1 so the final message shows the code.
            locInsereID = 0
            If Val(funLeParametro("inOrdemSistema")) = 2 Then
                Me.mskcdProduto.Enabled = True
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                If Not supCampoPreenchido(Me.mskcdProduto) Then Exit Sub

            Else
                locInsereID = -1
                If Val(funLeParametro("inOrdemSistema")) = 0 Then
                    mskcdProduto.Text = funProximoNumero()
                ElseIf Val(funLeParametro("inOrdemSistema")) = 1 Then
                    mskcdProduto.Text = funNovoMaterial(0)
                End If
            End If

            ' The column list and the VALUES list below must stay in the same order. There are 23
            ' fixed columns, then the two optional TCE columns, then descricao_unica.
            glbSQL = "INSERT INTO Produto ("

            glbSQL = glbSQL & "cdMaterial, "

            glbSQL = glbSQL & "tpMaterial, "
            glbSQL = glbSQL & "dsMaterial, "
            glbSQL = glbSQL & "daMaterial, "
            glbSQL = glbSQL & "CdClasseReduzido, "

            glbSQL = glbSQL & "cdUnidadeMedida, "
            glbSQL = glbSQL & "sldQuantidade, "
            glbSQL = glbSQL & "sldValor, "
            glbSQL = glbSQL & "vlCustoMedio, "
            glbSQL = glbSQL & "dtUltimaCompra, "

            glbSQL = glbSQL & "vlUltimaCompra, "
            glbSQL = glbSQL & "nrLancamentoUltimaCompra, "
            glbSQL = glbSQL & "dtUltimoMovimento, "
            glbSQL = glbSQL & "inControleVencimento, "

            glbSQL = glbSQL & "inIncideIPI, "
            glbSQL = glbSQL & "inControleLocalFisico, "
            glbSQL = glbSQL & "inEstocavel, "
            glbSQL = glbSQL & "cdLocalFisico, "
            glbSQL = glbSQL & "inLiberaAF, cdtpMaterialAF, "

            glbSQL = glbSQL & "perIPI, "
            glbSQL = glbSQL & "dsCaracteristica, "
            glbSQL = glbSQL & "idTipoObjetoDespesa "
            ' The TCE columns are listed only when a family is set, matching the values appended
            ' at 585; otherwise they take the table default.
            If Val(mskFamiliaTCE.Text) > 0 Then
                glbSQL = glbSQL & ",FK_TIPO_FAMILIA_TCE, "
                glbSQL = glbSQL & "FK_TIPO_SUBFAMILIA_TCE "
            End If
            glbSQL = glbSQL & ", descricao_unica " '19641

            glbSQL = glbSQL & " ) " & "VALUES" & " ("

            glbSQL = glbSQL & CInt(mskcdProduto.Text)
            glbSQL = glbSQL & ", " & locProduto
            glbSQL = glbSQL & ", " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            glbSQL = glbSQL & ", " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            glbSQL = glbSQL & ", " & Val(mskcdClasseReduzido.Text)

            glbSQL = glbSQL & ", " & Val(mskcdUnidadeMedida.Text)
            ' A new product starts with zero quantity, balance and average cost, no last purchase
            ' date, and the typed last purchase value.
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & "Null"

            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlCompra.Text)
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & "Null"
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0

            ' The first block fills inControleLocalFisico and the second fills inEstocavel, both
            ' following the checkbox for MATERIAL and 0 otherwise.
            If Me.txtNomeTabela.Text = "MATERIAL" Then
                If chkMatEstocavel.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & ", " & 0
                Else
                    glbSQL = glbSQL & ", " & -1
                End If
            Else
                glbSQL = glbSQL & ", " & 0
            End If

            If Me.txtNomeTabela.Text = "MATERIAL" Then
                If chkMatEstocavel.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & ", " & 0
                Else
                    glbSQL = glbSQL & ", " & -1
                End If
            Else
                glbSQL = glbSQL & ", " & 0
            End If

            ' Zeros for cdLocalFisico, inLiberaAF, cdtpMaterialAF and perIPI, in that column
            ' order.
            glbSQL = glbSQL & ", " & 0

            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0

            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(txtdsCaracteristica.Text) & """"
            If Me.cboTipoMaterialTCE.ListIndex > -1 Then
                glbSQL = glbSQL & ", " & cboTipoMaterialTCE.ItemData(cboTipoMaterialTCE.ListIndex)
            Else
                glbSQL = glbSQL & ", NULL"
            End If
            If Val(mskFamiliaTCE.Text) > 0 Then
                glbSQL = glbSQL & ", " & funRetornaPKIDFamiliaTCE(CShort(Val(mskFamiliaTCE.Text)))
                glbSQL = glbSQL & ", " & funRetornaPKIDSubFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text)))
            End If
            glbSQL = glbSQL & ", " & clsSQL.StringToSQL(glfDsProduto, False) '19641
            glbSQL = glbSQL & ")"
            locInclui = -1

        End If
        ' Runs whichever statement was built, UPDATE or INSERT.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
            supRollback()
            supLimpaForm(Me)
            Exit Sub
        End If

        snpxProduto.Close()

        ' Logged after the data change but before commit, so a failure to log undoes the product
        ' change too.
        Dim locEvento As String = If(locInclui = 0, "Alt ", "Inc ") & "Produto - cdMaterial = " & mskcdProduto.Text
        locEvento = locEvento & ",  dsMaterial: " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
        locEvento = locEvento & ", daMaterial: " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
        locEvento = locEvento & ", cdUnidadeMedida: " & Val(mskcdUnidadeMedida.Text)
        If Not supLogAtualizacao(sbbButtonBar.Menu, locEvento) Then
            supRollback()
            supLimpaForm(Me)
            Exit Sub
        End If

        supCommitTrans()

        ' Shows the number only when the system generated it, since a code the user typed is
        ' already known.
        If locInsereID = -1 Then
            supSMsgBox("Produto cadastrado sob número " & mskcdProduto.Text & ".", 64)
        End If

        supLimpaForm(Me)

        Exit Sub
TrataErro:

        ' Same outcomes as in Exclui: 1 retries the failing statement, 2 clears the form, any
        ' other value just leaves.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

        Exit Sub
' Reached only from errors before the transaction began.
TrataErroInicial:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
    End Sub
    ''' <summary>
    ''' Resets every field and piece of loaded state, then puts focus back on the code so a new
    ''' product can be chosen.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            InicializaObjetos()
            supVoltaCampo(Me.mskcdProduto)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Try
            ' The help topic depends on the kind of product held in txtNomeTabela.
            If Me.txtNomeTabela.Text = "MATERIAL" Then
                Me.HelpContextID = 407031000
            ElseIf Me.txtNomeTabela.Text = "BENS" Then
                Me.HelpContextID = 407032000
            ElseIf Me.txtNomeTabela.Text = "OBRAS" Then
                Me.HelpContextID = 407033000
            End If

            Picture1.BackColor = SystemColors.Control
            Picture2.BackColor = SystemColors.Control
            Picture3.BackColor = SystemColors.Control

            funMudaHelp(Me)
            locPrimeiraVez = True

            subInicializaForm(Me)
            InicializaObjetos()
            ' Under PR, the TCE material type combo is shown and filled from TIPOMATERIALTCE
            ' joined to MaterialTCE for the municipality's UF.
            If glbUF.Value = "PR" Then
                Me.lblTipoMaterialTCE.Visible = True
                Me.cboTipoMaterialTCE.Visible = True

                glbSQL = "SELECT T.cdTpMaterialTCE, M.dsTpMaterialTCE FROM TIPOMATERIALTCE T"
                glbSQL &= " INNER JOIN MaterialTCE M"
                glbSQL &= "   ON T.cdTpMaterialTCE = M.cdTpMaterialTCE "
                glbSQL &= "  AND T.cdUF = M.cdUF "
                glbSQL &= "  WHERE T.cdUF = " & glbPrefeitura.cdUF
                glbSQL &= " ORDER BY T.cdTpMaterialTCE"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpShortSnapshot, glbPlataforma, snpxRef) Then
                    supVoltaCampo(mskcdProduto)
                    Exit Sub
                End If

                While Not snpxRef.EOF
                    ' The item text is "code-description", while ItemData keeps the numeric code
                    ' that is saved and later matched when a product is loaded.
                    Me.cboTipoMaterialTCE.AddItem(snpxRef("cdTpMaterialTCE").Value & "-" & snpxRef("dsTpMaterialTCE").Value, -1)
                    Me.cboTipoMaterialTCE.ItemData(Me.cboTipoMaterialTCE.NewIndex) = snpxRef("cdTpMaterialTCE").Value
                    snpxRef.MoveNext()
                End While
                snpxRef.Close()
            End If
            ' The container fields are declared here, before any Insert or FieldByName call in the
            ' other methods uses them.
            glfMaterial.AddField("dsMaterial", enuContainerDataType.ftString)
            glfMaterial.AddField("cdUnidadeMedida", enuContainerDataType.ftInteger)

            glfHistorico.AddField("dtAlteracao", enuContainerDataType.ftDate)
            glfHistorico.AddField("nrSequencia", enuContainerDataType.ftInteger)
            glfHistorico.AddField("dsMaterial", enuContainerDataType.ftString)
            glfHistorico.AddField("cdUnidadeMedida", enuContainerDataType.ftString)
            ' Tab 2 (family and subfamily) is shown only for RS, with caption TCE/ plus the state
            ' abbreviation. For the CM system it is hidden again unless integrated with LC.
            If glbPrefeitura.UF = enuUF.RS Then
                Me.SSTab.TabCaption(2) = "TCE/" & glbPrefeitura.sgUF
                Select Case glbSistema.Sistema
                    Case enuSistemas.CM
                        If glbSistema.IntegracaoLC.Integrado = False Then
                            Me.SSTab.TabVisible(2) = False
                        End If
                End Select
            Else
                Me.SSTab.TabVisible(2) = False
            End If

            ' Starts with no material object; mskcdProduto_Leave builds one per product.
            glfProduto = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        Try
            ' Runs only on the first paint: the form is cleared and the help context set again
            ' once it is visible.
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Me)
                If Me.txtNomeTabela.Text = "MATERIAL" Then
                    Me.HelpContextID = 407031000
                ElseIf Me.txtNomeTabela.Text = "BENS" Then
                    Me.HelpContextID = 407032000
                ElseIf Me.txtNomeTabela.Text = "OBRAS" Then
                    Me.HelpContextID = 407033000
                End If
                funMudaHelp(Me)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Releases the material object when the form closes.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        On Error GoTo TrataErro
        glfProduto = Nothing
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Sub
    ''' <summary>
    ''' Returns the form to its empty state. Grava, Exclui and Histórico stay disabled until a code
    ''' is left in mskcdProduto, and the history panel and grid are hidden.
    ''' </summary>
    Private Sub InicializaObjetos()
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Histórico") = False

            Me.mskcdProduto.Enabled = True

            If Me.txtNomeTabela.Text = "MATERIAL" Then
                chkMatEstocavel.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            End If

            mskcdProduto.Clear()
            txtdsProduto.Clear()
            txtdaProduto.Clear()
            mskcdClasseReduzido.Clear()
            mskcdUnidadeMedida.Clear()
            lbldsClassificacao.Caption = ""
            mskcdUnidadeMedida.Description = ""
            Me.txtvlCompra.Text = "0"

            Me.txtvlCompra.Enabled = True

            txtdsCaracteristica.Clear()
            Me.cboTipoMaterialTCE.ListIndex = -1

            mskdsJustificativa.Clear()
            mskdtAlteracao.Clear()
            glfHistorico.DeleteAll()
            glfMaterial.DeleteAll()
            trgHistorico.Rows = 0
            cmdFecha.Visible = False
            trgHistorico.Visible = False
            Picture3.Visible = False
            glfDsProduto = ""
            ' Nothing assigned to an Integer stores 0.
            glfCdUnidadeMedida = Nothing
            glfDescricaoUnica = ""
            SSTab.Enabled = True
            SSTab.Tab = 0

            mskFamiliaTCE.Clear()
            mskSubFamiliaTCE.Clear()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the classification against the table that matches locProduto. An empty result
    ''' means the classification is not registered, and a result starting with "S" marks a synthetic
    ''' classification, which cannot hold products.
    ''' </summary>
    Private Sub mskcdClasseReduzido_Leave() Handles mskcdClasseReduzido.Leave
        Try
            If Not supValidaCampo(mskcdClasseReduzido) Then Exit Sub

            If Not supCampoPreenchido(mskcdClasseReduzido) Then Exit Sub

            lbldsClassificacao.Caption = ""
            If Not mskcdClasseReduzido.Text = "" Then
                Select Case locProduto
                    Case 1  'Material
                        locString = funProcuraClassificacao_CM(mskcdClasseReduzido.Text)
                    Case 2  'Bens
                        locString = funProcuraClassificacaoBens(mskcdClasseReduzido.Text)
                    Case 3  'Obras
                        locString = funProcuraClassificacaoObras(mskcdClasseReduzido.Text)
                End Select
                If locString = "" Then
                    supSMsgBox("Classificação não cadastrada!", 48)
                    SSTab.Tab = 0
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub
                End If
                If Strings.Left(locString, 1) = "S" Then
                    supSMsgBox("Não é possível cadastrar um Produto numa classificação sintética!", 48)
                    SSTab.Tab = 0
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub
                End If

                If Not glfProduto Is Nothing Then
                    If glfProduto.cdClasseReduzido <> Val(mskcdClasseReduzido.Text) Then
                        If Not glfProduto.inPermiteAlteracaoClassificacao Then
                            supSMsgBox("Existe registro de movimentação para o bem patrimonial, alteração de classificação não permitida.", 48)
                            SSTab.Tab = 0
                            mskcdClasseReduzido.Text = glfProduto.cdClasseReduzido
                            supVoltaCampo(mskcdClasseReduzido)
                            Exit Sub
                        End If
                    End If
                End If

                ' The text after the first space is shown. For "A Papelaria", Len is 11 and the
                ' space is at 2, so the last 9 characters, "Papelaria", appear; with no space,
                ' InStr gives 0 and the whole string is shown.
                lbldsClassificacao.Caption = Strings.Right(locString, VB6Methods.Len6(locString) - InStr(locString, " "))
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the typed code. An existing row of another kind is refused, and a matching row fills
    ''' every field and stores the loaded state that Grava compares against. The code field is then
    ''' locked until the form is cleared.
    ''' </summary>
    Private Sub mskcdProduto_Leave() Handles mskcdProduto.Leave
        Dim locDsProduto As String = ""
        Try
            glfProduto = New clsMaterial
            If Not supValidaCampo(Me.mskcdProduto) Then Exit Sub
            ' With inOrdemSistema 2 the user supplies codes, so an empty code stops here instead
            ' of going on as a new product.
            If Val(funLeParametro("inOrdemSistema")) = 2 Then
                Me.mskcdProduto.Enabled = True
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                If Not supCampoPreenchido(Me.mskcdProduto) Then
                    SSTab.Tab = 0
                    Exit Sub
                End If
            End If

            ' An empty code becomes 0, which finds no row and leads to the new-product path.
            glbSQL = "SELECT * FROM Produto WHERE cdMaterial = " & If(String.IsNullOrEmpty(mskcdProduto.Text), 0, mskcdProduto.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpShortSnapshot, glbPlataforma, snpProduto) Then
                supVoltaCampo(mskcdProduto)
                Exit Sub
            End If

            ' Each form refuses products of the other two kinds. tpMaterial values outside 1 to 3
            ' pass these checks.
            If Not snpProduto.EOF Then
                If locProduto = 1 Then
                    If snpProduto("tpMaterial").Value = 2 Then
                        SSTab.Tab = 0
                        supSMsgBox("Este produto é um Bem Patrimonial.", 48)
                        supVoltaCampo(mskcdProduto)
                        Exit Sub
                    ElseIf snpProduto("tpMaterial").Value = 3 Then
                        SSTab.Tab = 0
                        supSMsgBox("Este produto é Obras e Serviços.", 48)
                        supVoltaCampo(mskcdProduto)
                        Exit Sub
                    End If
                ElseIf locProduto = 2 Then
                    If snpProduto("tpMaterial").Value = 1 Then
                        SSTab.Tab = 0
                        supSMsgBox("Este produto é Material de Consumo.", 48)
                        supVoltaCampo(mskcdProduto)
                        Exit Sub
                    ElseIf snpProduto("tpMaterial").Value = 3 Then
                        SSTab.Tab = 0
                        supSMsgBox("Este produto é Obras e Serviços.", 48)
                        supVoltaCampo(mskcdProduto)
                        Exit Sub
                    End If
                Else
                    If snpProduto("tpMaterial").Value = 1 Then
                        SSTab.Tab = 0
                        supSMsgBox("Este produto é Material de Consumo.", 48)
                        supVoltaCampo(mskcdProduto)
                        Exit Sub
                    ElseIf snpProduto("tpMaterial").Value = 2 Then
                        SSTab.Tab = 0
                        supSMsgBox("Este produto é um Bem Patrimonial.", 48)
                        supVoltaCampo(mskcdProduto)
                        Exit Sub
                    End If
                End If
            End If
            ' A material object is kept only for a non-zero code that Inicializa accepts;
            ' otherwise classification and unit restore use the fallbacks.
            If Val(Me.mskcdProduto.Text) <> 0 Then
                If Not glfProduto.Inicializa(CInt(Me.mskcdProduto.Text), enuTpMaterial.enuNaoInformado) Then
                    glfProduto = Nothing
                End If
            Else
                glfProduto = Nothing
            End If
            ' The key is locked once chosen, so the record Grava writes is the one that was
            ' loaded.
            mskcdProduto.Enabled = False
            sbbButtonBar.ButtonEnabled("Grava") = True
            If glbUF.Value = "MG" Then
                subCarregaHistorico()
                If glfHistorico.Count > 0 Then
                    sbbButtonBar.ButtonEnabled("Histórico") = True
                End If
            End If
            If Not snpProduto.EOF Then
                sbbButtonBar.ButtonEnabled("Exclui") = True

                ' The snapshot keeps the trimmed description, matching the trimmed comparison in
                ' Grava.
                glfMaterial.Insert()
                glfMaterial.FieldByName("dsMaterial").AsString = Trim(snpProduto("dsMaterial").Value)
                glfMaterial.FieldByName("cdUnidadeMedida").AsInteger = snpProduto("cdUnidadeMedida").Value

                txtdsProduto.Text = snpProduto("dsMaterial").Value
                txtdaProduto.Text = snpProduto("daMaterial").Value
                mskcdClasseReduzido.Text = snpProduto("cdClasseReduzido").Value


                locDsProduto = snpProduto("dsCaracteristica").Value
                txtdsCaracteristica.Text = locDsProduto
                ' Stored key IDs are turned back into typed codes; a NULL key is passed as 0.
                Me.mskFamiliaTCE.Text = funRetornaCdFamiliaTCE(If(IsNull(snpProduto("FK_TIPO_FAMILIA_TCE").Value), 0, snpProduto("FK_TIPO_FAMILIA_TCE").Value))
                If Val(Me.mskFamiliaTCE.Text) > 0 Then
                    Me.mskFamiliaTCE.Description = funRetornaDescricaoFamiliaTCE(CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF)
                End If
                mskSubFamiliaTCE.Text = funRetornaCdSubFamiliaTCE(If(IsNull(snpProduto("FK_TIPO_SUBFAMILIA_TCE").Value), 0, snpProduto("FK_TIPO_SUBFAMILIA_TCE").Value))
                If Val(Me.mskSubFamiliaTCE.Text) > 0 Then
                    Me.mskSubFamiliaTCE.Description = funRetornaDescricaoSubFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)
                End If
                If Me.txtNomeTabela.Text = "MATERIAL" Then
                    If snpProduto("inEstocavel").Value = 0 Then
                        chkMatEstocavel.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                    Else
                        chkMatEstocavel.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                    End If
                End If
                glfCdUnidadeMedida = snpProduto("cdUnidadeMedida").Value '19641
                glfDescricaoUnica = snpProduto("DESCRICAO_UNICA").Value  '19641
                Select Case locProduto
                    Case 1  'Material
                        lbldsClassificacao.Caption = funRetornoDescricao(mskcdClasseReduzido.Text, "Classificacao", "cdClasseReduzido", "dsClassificacao")
                    Case 2  'Bens
                        lbldsClassificacao.Caption = funRetornoDescricao(mskcdClasseReduzido.Text, "Classificacao_Bens", "cdClasseReduzido", "dsClassificacao")
                    Case 3  'Obras
                        lbldsClassificacao.Caption = funRetornoDescricao(mskcdClasseReduzido.Text, "Classificacao_Obras", "cdClasseReduzido", "dsClassificacao")
                End Select
                mskcdUnidadeMedida.Text = snpProduto("cdUnidadeMedida").Value
                mskcdUnidadeMedida.Description = funRetornoDescricao(mskcdUnidadeMedida.Text, "Unidademedida", "cdUnidadeMedida", "dsUnidadeMedida")
                ' Shown with four decimals, e.g. 12.5 becomes 12.5000.
                txtvlCompra.Text = VB6Methods.Format6(snpProduto("vlUltimaCompra").Value, "0.0000", 0, 0)


                ' When integrated with CM, a non-zero last purchase value cannot be edited here.
                If glbInIntegradoCM Then
                    If Val(Me.txtvlCompra.Text) <> 0 Then
                        Me.txtvlCompra.Enabled = False
                    End If
                End If

                ' Under PR, selects the combo item whose ItemData equals the stored type; with no
                ' match the selection stays empty.
                If Not IsNull(snpProduto("idTipoObjetoDespesa").Value) And glbUF.Value = "PR" Then
                    If snpProduto("idTipoObjetoDespesa").Value > 0 Then
                        Dim i As Short
                        For i = 0 To cboTipoMaterialTCE.ListCount - 1
                            If cboTipoMaterialTCE.ItemData(i) = snpProduto("idTipoObjetoDespesa").Value Then
                                cboTipoMaterialTCE.ListIndex = i
                                Exit For
                            End If
                        Next i
                    End If
                End If
            ElseIf glbNrSerieCliente = "03081007001" Then
                Me.mskcdProduto.Clear()
            End If

            snpProduto.Close()
            supVoltaCampo(Me.txtdsProduto)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
            ' After any error the material object is dropped, so later guards take the no-object
            ' path.
            glfProduto = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' The unit must exist. An unknown code is replaced by the loaded product's unit and
    ''' description, or by empty text for a new product. Under MG, the material validation helper is
    ''' also called for the unit change; when it returns True the main tab is shown.
    ''' </summary>
    Private Sub mskcdUnidadeMedida_Leave() Handles mskcdUnidadeMedida.Leave
        Try
            If Not supValidaCampo(mskcdUnidadeMedida) Then Exit Sub

            If Not supCampoPreenchido(mskcdUnidadeMedida) Then
                supVoltaCampoComSSTab(SSTab, mskcdUnidadeMedida, 0)
                Exit Sub
            End If

            mskcdUnidadeMedida.Description = funRetornoDescricao(mskcdUnidadeMedida.Text, "Unidademedida", "cdUnidadeMedida", "dsUnidadeMedida")
            If Trim(mskcdUnidadeMedida.Description) = "" Then
                SSTab.Tab = 0
                supSMsgBox("Unidade de Medida não cadastrada", 48)
                mskcdUnidadeMedida.Text = If(glfProduto IsNot Nothing, glfProduto.cdUnidadeMedida, String.Empty)
                mskcdUnidadeMedida.Description = If(glfProduto IsNot Nothing, glfProduto.dsUnidadeMedida, String.Empty)
                supVoltaCampo(mskcdUnidadeMedida)
                Exit Sub
            End If

            If glbPrefeitura.sgUF = "MG" Then
                If clsMaterialValidacao.ExecutaValidacaoAlteracaoUnidadeMedida(mskcdProduto, mskcdUnidadeMedida, glfProduto) Then
                    SSTab.Tab = 0
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Sets mskcdProduto to the highest existing code plus 1, or to 1 when the table is empty.
    ''' </summary>
    Private Sub subProximoNumero()
        Dim snpxProduto As VB6.DAORecordset
        Try
            glbSQL = "SELECT MAX(cdMaterial) AS PROXIMO FROM Produto "
            ' For this client serial, the highest code below 33379 is read first. If it equals
            ' 33378, the query is repeated without that limit: a highest value of 120 gives 121.
            If glbNrSerieCliente = "03081007001" Then
                glbSQL = glbSQL & " WHERE cdMaterial < 33379"
            End If
PROXIMO:

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpShortSnapshot, glbPlataforma, snpxProduto) Then Exit Sub
            If Not IsNull(snpxProduto("Proximo").Value) Then

                If glbNrSerieCliente = "03081007001" Then
                    If Val(snpxProduto("Proximo").Value) = 33378 Then
                        glbSQL = "SELECT MAX(cdMaterial) AS PROXIMO FROM Produto"
                        GoTo PROXIMO
                    End If
                End If

                mskcdProduto.Text = Val(snpxProduto("Proximo").Value) + 1
            Else
                mskcdProduto.Text = 1
            End If
            snpxProduto.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub
    ''' <summary>
    ''' Every other toolbar event shows the history grid; parEvento is not examined.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            trgHistorico.Visible = True
            cmdFecha.Visible = True
            trgHistorico.Left = 50
            supVoltaCampo(trgHistorico)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub trgHistorico_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgHistorico.Fetch
        Try
            ' The grid asks for one cell at a time, so the container is moved to the requested row
            ' before reading. Columns outside 1 to 4 leave Value unchanged.
            glfHistorico.Index = Row
            Select Case Col
                Case 1
                    Value = glfHistorico.FieldByName("dtAlteracao").AsString
                Case 2
                    Value = glfHistorico.FieldByName("nrSequencia").AsInteger
                Case 3
                    Value = glfHistorico.FieldByName("cdUnidadeMedida").AsString
                Case 4
                    Value = glfHistorico.FieldByName("dsMaterial").AsString
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' On entry with an empty abbreviated description, copies the description. Above 100 characters
    ''' it keeps the first 100, or 99 when the 50th character is a carriage return: a 150-character
    ''' text with a CR at position 50 gives 99 characters.
    ''' </summary>
    Private Sub txtdaProduto_Enter() Handles txtdaProduto.Enter
        Try
            If String.IsNullOrEmpty(txtdaProduto.Text) Then
                If VB6Methods.Len6(txtdsProduto.Text) > 100 Then
                    If Strings.Right(Strings.Left(txtdsProduto.Text, 50), 1) = vbCr Then
                        txtdaProduto.Text = Strings.Left(txtdsProduto.Text, 99)
                    Else

                        txtdaProduto.Text = Strings.Left(txtdsProduto.Text, 100)
                    End If
                Else

                    txtdaProduto.Text = txtdsProduto.Text
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub txtdaProduto_KeyPress(ByRef KeyAscii As Short) Handles txtdaProduto.KeyPress
        Try
            ' Enter is swallowed, so this field cannot get a line break typed in.
            If KeyAscii = 13 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub txtdaProduto_Leave() Handles txtdaProduto.Leave
        Try
            If Not supValidaCampo(txtdaProduto) Then Exit Sub
            If Not supCampoPreenchido(txtdaProduto) Then
                SSTab.Tab = 0
                supVoltaCampo(txtdaProduto)
            End If

            ' Line breaks that arrive by the automatic copy or by pasting are removed before
            ' saving.
            If InStr(txtdaProduto.Text, vbCrLf) > 0 Then txtdaProduto.Text = clsString.funRemoveEnter(txtdaProduto.Text)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub txtdsCaracteristica_Change() Handles txtdsCaracteristica.Change
        Try
            ' Shows the remaining room out of 30000 characters: 1200 typed characters shows 28800.
            lblContador.Caption = 30000 - VB6Methods.Len6(txtdsCaracteristica.Text)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub txtdsCaracteristica_Leave() Handles txtdsCaracteristica.Leave

        ' When the TCE tab is visible, focus goes on to the family field there.
        If SSTab.TabVisible(2) = True Then
            SSTab.Tab = 2
            supVoltaCampo(mskFamiliaTCE)
        End If
    End Sub
    Private Sub txtdsProduto_KeyPress(ByRef KeyAscii As Short) Handles txtdsProduto.KeyPress
        Try
            ' Enter is swallowed, keeping the description on one line while typing.
            If KeyAscii = 13 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub
    Private Sub txtdsProduto_Leave() Handles txtdsProduto.Leave
        Try
            If Not supValidaCampo(txtdsProduto) Then Exit Sub
            If Not supCampoPreenchidoTab(txtdsProduto, SSTab, 0) Then
                Exit Sub
            End If

            ' Pasted line breaks are removed once the required check has passed.
            If InStr(Me.txtdsProduto.Text, vbCrLf) > 0 Then
                txtdsProduto.Text = clsString.funRemoveEnter(txtdsProduto.Text)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' The calling code sets the table name to choose the kind of product. This sets locProduto,
    ''' the caption and the help topic, then shows the form and clears it.
    ''' </summary>
    Private Sub txtNomeTabela_Change() Handles txtNomeTabela.Change
        Try
            Select Case Me.txtNomeTabela.Text
                Case "MATERIAL"
                    Me.Caption = "Material de Consumo"
                    Me.HelpContextID = 407031000
                    Me.chkMatEstocavel.Visible = True
                    locProduto = 1
                Case "BENS"
                    Me.Caption = "Bens Patrimoniais"
                    Me.HelpContextID = 407032000
                    locProduto = 2
                    ' For Bens and Obras the TCE type combo and its label are placed at the
                    ' checkbox's height; the checkbox is made visible only for MATERIAL.
                    Me.cboTipoMaterialTCE.Top = chkMatEstocavel.Top + 30
                    Me.lblTipoMaterialTCE.Top = chkMatEstocavel.Top + 80

                Case "OBRAS"
                    Me.Caption = "Obras e Serviços"
                    Me.HelpContextID = 407033000
                    locProduto = 3
                    Me.cboTipoMaterialTCE.Top = chkMatEstocavel.Top + 30
                    Me.lblTipoMaterialTCE.Top = chkMatEstocavel.Top + 80
            End Select

            funMudaHelp(Me)


            Me.Show(0, Nothing)
            supLimpaForm(Me)


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub txtvlCompra_Enter() Handles txtvlCompra.Enter
        Try
            ' Reformatted with four decimals on entry and again on leave, so the text saved is
            ' always a four-decimal number.
            Me.txtvlCompra.Text = VB6Methods.Format6(txtvlCompra.Text, "0.0000", 0, 0)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub txtvlCompra_Leave() Handles txtvlCompra.Leave
        Try
            txtvlCompra.Text = VB6Methods.Format6(txtvlCompra.Text, "0.0000", 0, 0)

            ' For Bens and Obras, focus moves on to the TCE type combo when it is shown, or to the
            ' characteristics on tab 1. While the form is hidden nothing moves.
            If txtNomeTabela.Text = "BENS" Or txtNomeTabela.Text = "OBRAS" Then
                If Not Me.Visible Then Exit Sub
                If Me.cboTipoMaterialTCE.Visible Then
                    SSTab.Tab = 0
                    supVoltaCampo(cboTipoMaterialTCE)
                Else
                    supVoltaCampoComSSTab(SSTab, txtdsCaracteristica, 1)
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Private Sub txtNomeTabela_ButtonClick() Handles txtNomeTabela.ButtonClick
    End Sub

End Class
