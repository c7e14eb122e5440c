' Maintains a configuration that sets how the location code (cdOrgao) is assigned: either one code
' for the whole company, or one code per lotação at a chosen level of the default organogram.
' Form_Load reads the FuPrInstalacao settings row and the FuPrOrgaoLotacao mappings, sets the
' option controls, and calls CarregaLotacao. CarregaLotacao fills the parallel arrays LocLotacao
' and locOrgao, and the virtual grid trgOrgao reads those arrays in its Fetch event. Checkbox and
' option handlers rebuild the arrays when the code composition changes, and grid edits write back
' into locOrgao. Grava rewrites both tables in one transaction, and Exclui resets them to zeros.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Friend Class frmFuPrOrgaoLotacao
    Inherits frmBase
    ''' <summary>
    ''' cdOrgao text for each grid row. It is parallel to LocLotacao and uses indexes 1 to UBound;
    ''' index 0 is never filled.
    ''' </summary>
    Private locOrgao() As String
    ''' <summary>
    ''' Grid rows. Campo1 holds the lotação code formatted with locMascara and Campo2 holds its
    ''' name.
    ''' </summary>
    Private LocLotacao() As typQualquer
    ''' <summary>
    ''' Shared by Form_Load and CarregaLotacao, which reopens it once per lotação row to look up
    ''' that row's saved cdOrgao.
    ''' </summary>
    Private snpFuPrOrgaoLotacao As DAORecordset
    Private snpFuPrInstalacao As DAORecordset
    Private locContador As Short
    Private locTeste As String
    Private locMascara As String
    ''' <summary>
    ''' Chosen lotação level. Zero means company mode. Set from the saved settings, from the level
    ''' field on leave, and by Grava, Exclui and optEmpresa_Click; CarregaLotacao copies it back
    ''' into mskCdNivel.
    ''' </summary>
    Private locInquebra As Short
    Private LoccdOrganograma As Short
    Private locRetorno As Short
    ''' <summary>
    ''' -1 when a FuPrOrgaoLotacao row existed at load in company mode, which makes Grava log "ALT"
    ''' instead of "INC".
    ''' </summary>
    Private StatusLog As Short
    Private LocCodigo As Short
    Private locNome As Short
    Private locComMascara As Short
    Private locAbreviado As Short
    ''' <summary>
    ''' -1 when the form loaded in company mode or in lotação mode. optEmpresa_Click and
    ''' OptLotacao_Click use these to decide whether switching mode clears the form.
    ''' </summary>
    Private locoptEmpresa As Short
    Private locoptLotacao As Short
    Private LocNivel As Short
    ''' <summary>
    ''' True from Form_Load until its first CarregaLotacao finishes. While it is True,
    ''' CarregaLotacao keeps saved cdOrgao values and the composition handlers skip reloading.
    ''' </summary>
    Private locprivez As Boolean

    ''' <summary>
    ''' Read from FuPrInstalacao at load and written back unchanged by Grava and GravaIndicador, so
    ''' this form preserves it.
    ''' </summary>
    Private loccdPrefixoMatricula As Short

    ''' <summary>
    ''' Rebuilds the grid for the level held in locInquebra. It validates the composition choices
    ''' first, then reads each lotação of that level in code order and builds its cdOrgao, either
    ''' from the saved mapping or from the checked code and name options.
    ''' </summary>
    Private Sub CarregaLotacao()
        Dim snpAux As DAORecordset

        ReDim LocLotacao(0)
        ReDim locOrgao(0)

        ' UBound of the freshly emptied arrays is 0, so the grid shows no rows if any check below
        ' exits early.
        trgOrgao.Rows = UBound6(LocLotacao, 1)
        trgOrgao.Refresh(0)

        ' Overwrites the level field with locInquebra, so the level used is the last one accepted
        ' by mskcdNivel_Leave or read from the settings.
        mskCdNivel.Text = locInquebra

        If Val(mskCdNivel.Text) = 0 Then
            supSMsgBox("Informe o nível da lotação", 48)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        If chkCodigo.Value = 0 And chkNome.Value = 0 Then
            supSMsgBox("Falta Indicar a composição do código localização", 48)
            supVoltaCampo(chkCodigo)
            Exit Sub
        End If

        ' A code-based composition also needs one of the two mask options selected.
        If chkCodigo.Value = 1 AndAlso (Not optComMascara.Value And Not optSemMascara.Value) Then
            supSMsgBox("Falta Indicar a composição do código lotação", 48)
            supVoltaCampo(chkCodigo)
            Exit Sub
        End If

        ' Saving becomes possible as soon as the composition passes validation.
        sbbButtonBar.ButtonEnabled("Grava") = True

        ' 11 is the hourglass pointer; it is reset to 0 (default) after the grid refreshes.
        Screen6.MousePointer = 11

        If mskCdNivel.Text = "0" Then
            mskCdNivel.Text = "1"
        End If

        lblDsNivel.Caption = ProcuraNivel(LoccdOrganograma, mskCdNivel.Text)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & LoccdOrganograma & " and NrNivel = " & Val(mskCdNivel.Text) & " order by CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaForwardOnly, glbPlataforma, snpAux) Then
            Exit Sub
        End If

        ' Sized to RecordCount so that rows 1..RecordCount line up with the records. For 3
        ' lotações, indexes 0..3 exist and the grid gets 3 rows.
        ReDim LocLotacao(snpAux.RecordCount)
        ReDim locOrgao(snpAux.RecordCount)

        For locContador = 1 To snpAux.RecordCount

            LocLotacao(locContador).Campo1 = supEditaMascara(snpAux("cdLotacao").Value, locMascara)
            LocLotacao(locContador).Campo2 = snpAux("nmLotacao").Value

            ' The unmasked code is the key stored in FuPrOrgaoLotacao.cdLotacao, matching how
            ' Grava writes it.
            locTeste = supTiraMascara(snpAux("cdLotacao").Value, locRetorno)

            ' A blank code is searched as a single space, the same value Grava stores for the
            ' company-mode row.
            If Trim(locTeste) = "" Then
                locTeste = Space(1)
            End If

            glbSQL = "SELECT * from FuPrOrgaoLotacao WHERE CdLotacao = '" & Replace(locTeste, "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaForwardOnly, glbPlataforma, snpFuPrOrgaoLotacao) Then
                Exit Sub
            End If

            ' Only on the first load, and only when a mapping already exists, is the saved cdOrgao
            ' kept. Later reloads and unmapped lotações compose the code from the options.
            If Not snpFuPrOrgaoLotacao.EOF And locprivez Then
                If Not IsNull(snpFuPrOrgaoLotacao("cdOrgao").Value) Then
                    locOrgao(locContador) = (snpFuPrOrgaoLotacao("cdOrgao").Value)
                End If
            Else
                If chkCodigo.Value Then
                    If optComMascara.Value Then
                        ' Masked option uses the formatted code, for example "01.02"; otherwise
                        ' the unmasked code, for example "0102".
                        locOrgao(locContador) = LocLotacao(locContador).Campo1
                    Else
                        locOrgao(locContador) = locTeste
                    End If
                End If
                If chkNome.Value Then
                    If chkAbreviado.Value Then
                        ' Adds a separator (a space without mask, "-" with mask) plus the
                        ' abbreviation or the name, then keeps the first 20 characters. For
                        ' example, "0102" + " " + "FINANCEIRO" gives "0102 FINANCEIRO". With the
                        ' code unchecked, the array slot is still empty, so the result starts with
                        ' the separator.
                        locOrgao(locContador) = Mid((locOrgao(locContador) & If(optComMascara.Value = False, " ", "-")) & (snpAux("SgLotacao").Value), 1, 20)
                    Else
                        locOrgao(locContador) = Mid((locOrgao(locContador) & If(optComMascara.Value = False, " ", "-")) & (snpAux("nmLotacao").Value), 1, 20)
                    End If
                End If

            End If
            snpAux.MoveNext()
        Next

        trgOrgao.Rows = UBound6(LocLotacao, 1)
        trgOrgao.Refresh(0)

        snpAux.Close()
        Screen6.MousePointer = 0

    End Sub

    ''' <summary>
    ''' Reloads the grid when the user toggles the abbreviation, but not during the first load.
    ''' </summary>
    Private Sub chkAbreviado_Click() Handles chkAbreviado.Click

        Try
            DoEvents6()
            ' After pending events are processed, clicks raised while this checkbox lacks focus
            ' are ignored. Value assignments made in code therefore do not trigger a reload.
            If GetFocus() <> chkAbreviado.hWnd Then Exit Sub
            If Not locprivez Then
                CarregaLotacao()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkAbreviado_Enter() Handles chkAbreviado.Enter

        Try
            If chkNome.Value = False Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads on leave, unless focus is moving to another composition control that will trigger
    ''' its own handling.
    ''' </summary>
    Private Sub chkAbreviado_Leave() Handles chkAbreviado.Leave

        Try
            If chkNome.Value = False Then Exit Sub

            If Me.ActiveControl6 Is chkCodigo Then Exit Sub
            If Me.ActiveControl6 Is chkNome Then Exit Sub
            If Me.ActiveControl6 Is optEmpresa Then Exit Sub
            If Me.ActiveControl6 Is optLotacao Then Exit Sub
            If Me.ActiveControl6 Is optComMascara Then Exit Sub
            If Me.ActiveControl6 Is optSemMascara Then Exit Sub

            If Not supValidaCampo(chkAbreviado) Then Exit Sub

            CarregaLotacao()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Unchecking the code disables and clears both mask options. Checking it enables them and
    ''' defaults to no mask. The grid is then rebuilt with the new composition.
    ''' </summary>
    Private Sub chkCodigo_Click() Handles chkCodigo.Click

        Try
            DoEvents6()
            If GetFocus() <> chkCodigo.hWnd Then Exit Sub

            If chkCodigo.Value = 0 Then
                locComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = False
                optComMascara.Enabled = False
                optSemMascara.Enabled = False
            Else
                locComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = True
                optComMascara.Enabled = True
                optSemMascara.Enabled = True
            End If

            CarregaLotacao()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same option reset as the click handler, applied when the user tabs away, but without a
    ''' reload.
    ''' </summary>
    Private Sub chkCodigo_Leave() Handles chkCodigo.Leave

        Try
            If Not supValidaCampo(chkCodigo) Then Exit Sub

            If chkCodigo.Value = 0 Then
                locComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = False
                optComMascara.Enabled = False
                optSemMascara.Enabled = False
            Else
                locComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = True
                optComMascara.Enabled = True
                optSemMascara.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Unchecking the name also clears and disables the abbreviation, which only applies to the
    ''' name part, then reloads the grid.
    ''' </summary>
    Private Sub chkNome_Click() Handles chkNome.Click

        Try
            DoEvents6()
            If GetFocus() <> chkNome.hWnd Then Exit Sub

            If chkNome.Value = 0 Then
                chkAbreviado.Value = 0
                chkAbreviado.Enabled = False
            Else
                chkAbreviado.Enabled = True
            End If

            CarregaLotacao()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the abbreviation state consistent on leave; it reloads only when the name was
    ''' unchecked.
    ''' </summary>
    Private Sub chkNome_Leave() Handles chkNome.Leave

        Try
            If Not supValidaCampo(chkNome) Then Exit Sub

            If chkNome.Value = 0 Then
                chkAbreviado.Value = 0
                chkAbreviado.Enabled = False
                CarregaLotacao()
            Else
                chkAbreviado.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the global lookup parameters that supConsultaTabela reads, restricted to the levels of
    ''' the current organogram, and shows the chosen level's description.
    ''' </summary>
    Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick

        Try
            Screen6.MousePointer = 11

            glbTituloConsulta = "Nível"
            glbNomeTabela = "Nivel"
            glbCampo = "[cdNivel][dsNivel]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdNivel"
            glbSQL = "Select * from Nivel where cdOrganograma = " & LoccdOrganograma

            ' Platform 1 passes the database name with an empty connect string; any other platform
            ' passes the ODBC connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdNivel.Text = glbItemSelect
                lblDsNivel.Caption = ProcuraNivel(LoccdOrganograma, mskCdNivel.Text)
                supVoltaCampo(mskCdNivel)
            Else
                supVoltaCampo(mskCdNivel)
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If mskCdNivel.Text = "" Then
                supVoltaCampo(mskCdNivel)
            End If

            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every mapping and replaces the settings with a single all-zero row, all in one
    ''' transaction. With InQuebraLotacao at 0, the next Form_Load opens in company mode.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Trata_Erro


        If supConfirmaExclusao() Then

            ' The authorization check runs before the transaction starts, so a refusal leaves
            ' nothing to roll back.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE FROM FuPrOrgaoLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro
            End If

            glbSQL = "Delete From FuPrInstalacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro
            End If

            glbSQL = "INSERT INTO  FuPrInstalacao ("
            glbSQL = glbSQL & "InQuebraLotacao, "
            glbSQL = glbSQL & "inCompostoCodigo, "
            glbSQL = glbSQL & "inCompostoDescricao, "
            glbSQL = glbSQL & "inCompostoAbreviado, "
            glbSQL = glbSQL & "inComMascara,  "
            glbSQL = glbSQL & "cdPrefixoMatricula) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & "0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro
            End If

            supLogAtualizacao(sbbButtonBar.Menu, "EXC  FuPrInstalacao")

            supCommitTrans()

            locInquebra = 0
            supLimpaForm(Me)

        End If
        Exit Sub

Trata_Erro:

        ' supVerificaErro decides the recovery: 1 retries the failing statement with Resume and 2
        ' clears the form; any other result just leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                supLimpaForm(Me)

        End Select


    End Sub

    ''' <summary>
    ''' Validates the chosen mode, then in one transaction replaces all FuPrOrgaoLotacao rows and
    ''' the FuPrInstalacao row with the form's state, logs the change and closes the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        ' Runtime errors go to Mostra_Erro. Failed SQL statements jump explicitly to Trata_Erro
        ' after rolling back.
        On Error GoTo Mostra_Erro


        If Not optEmpresa.Value And Not optLotacao.Value Then
            supSMsgBox("Informe se a localização vai ser por Empresa ou por Lotação", 48)
            supVoltaCampo(optEmpresa)
            Exit Sub
        End If

        If optEmpresa.Value = True Then
            If Trim(txtCdLocalizacao.Text) = "" Then
                supSMsgBox("Informe o código da localização por Empresa", 48)
                supVoltaCampo(txtCdLocalizacao)
                Exit Sub
            End If
        End If

        ' Lotação mode needs a non-zero level and the same composition rules that CarregaLotacao
        ' enforces.
        If optLotacao.Value = True Then
            If Val(mskCdNivel.Text) = 0 Then
                supSMsgBox("Informe o nível da lotação", 48)
                supVoltaCampo(mskCdNivel)
                Exit Sub
            End If

            If chkCodigo.Value = 0 And chkNome.Value = 0 Then
                supSMsgBox("Falta Indicar a composição do código localização", 48)
                supVoltaCampo(chkCodigo)
                Exit Sub
            End If

            If chkCodigo.Value = 1 Then
                If Not optComMascara.Value And Not optSemMascara.Value Then
                    supSMsgBox("Falta Indicar a composição do código lotação", 48)
                    supVoltaCampo(chkCodigo)
                    Exit Sub
                End If
            End If

        End If

        Screen6.MousePointer = 11

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        supBeginTrans()


        ' Mappings are replaced, not updated: every row is deleted and the current set is inserted
        ' again.
        glbSQL = "DELETE FROM FuPrOrgaoLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
            supRollback()
            GoTo Trata_Erro
        End If

        If optLotacao.Value Then
            ' One row per grid line. cdLotacao is stored unmasked, and cdOrgao comes from
            ' locOrgao, including values edited in the grid.
            For locContador = 1 To UBound6(LocLotacao, 1)
                glbSQL = "INSERT INTO FuPrOrgaoLotacao ("
                glbSQL = glbSQL & "cdLotacao, "
                glbSQL = glbSQL & "cdOrgao) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & """" & supDuplicaAspas(supTiraMascara(LocLotacao(locContador).Campo1, locRetorno)) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(locOrgao(locContador)) & """"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
                    supRollback()
                    GoTo Trata_Erro
                End If

            Next
        Else
            glbSQL = "INSERT INTO FuPrOrgaoLotacao ("
            glbSQL = glbSQL & "cdLotacao, "
            glbSQL = glbSQL & "cdOrgao) "
            glbSQL = glbSQL & "VALUES ("
            ' Company mode stores a single row keyed by a space, with the typed localização code
            ' as cdOrgao.
            glbSQL = glbSQL & """" & supDuplicaAspas(" ") & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(IsNull(txtCdLocalizacao.Text), " ", txtCdLocalizacao.Text)) & """"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro
            End If

        End If

        glbSQL = "Delete From FuPrInstalacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
            supRollback()
            GoTo Trata_Erro
        End If

        glbSQL = "INSERT INTO  FuPrInstalacao ("
        glbSQL = glbSQL & "InQuebraLotacao, "
        glbSQL = glbSQL & "inCompostoCodigo, "
        glbSQL = glbSQL & "inCompostoDescricao, "
        glbSQL = glbSQL & "inCompostoAbreviado, "
        glbSQL = glbSQL & "inComMascara,  "
        glbSQL = glbSQL & "cdPrefixoMatricula) "
        glbSQL = glbSQL & "VALUES ("

        ' InQuebraLotacao holds the level in lotação mode and 0 in company mode. locInquebra is
        ' kept in step with what is saved.
        If optEmpresa.Value = True Then
            locInquebra = 0
            glbSQL = glbSQL & "0"
        Else
            locInquebra = Val(mskCdNivel.Text)
            glbSQL = glbSQL & Val(mskCdNivel.Text)
        End If

        ' The checkbox values (0 or 1) are stored directly as the composition flags that Form_Load
        ' reads back.
        glbSQL = glbSQL & ", " & chkCodigo.Value
        glbSQL = glbSQL & ", " & chkNome.Value
        glbSQL = glbSQL & ", " & chkAbreviado.Value
        glbSQL = glbSQL & ", " & CBool((If(optComMascara.Value, 1, 0)))
        glbSQL = glbSQL & ", " & loccdPrefixoMatricula
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
            supRollback()
            GoTo Trata_Erro
        End If

        ' StatusLog was set at load only when a company-mode mapping already existed.
        supLogAtualizacao(sbbButtonBar.Menu, If(StatusLog <> 0, "ALT", "INC") & "  FuPrInstalacao")

        supCommitTrans()

        Screen6.MousePointer = 0
        sbbButtonBar.ButtonEnabled("Grava") = False
        supFechaForm()

        Exit Sub

Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                supLimpaForm(Me)
                Screen6.MousePointer = 0
                Exit Sub

            Case Else
                Exit Sub

        End Select
Mostra_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Resets every field and empties the grid, then selects whichever of the two mode options was
    ''' not selected before. Saving is disabled until a grid is loaded again.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            txtCdLocalizacao.Visible = True
            txtCdLocalizacao.Text = ""
            lblDsNivel.Visible = False
            lblDsNivel.Caption = ""
            mskCdNivel.Visible = False
            mskCdNivel.Text = ""
            chkCodigo.Value = 0
            chkNome.Value = 0
            chkAbreviado.Value = 0
            optComMascara.Value = False
            optSemMascara.Value = False
            fraComposicao.Enabled = False

            ReDim LocLotacao(0)
            ReDim locOrgao(0)

            trgOrgao.Rows = UBound6(LocLotacao, 1)
            trgOrgao.Refresh(0)
            trgOrgao.Visible = False

            If optEmpresa.Value Then
                optLotacao.Value = True
            Else
                optEmpresa.Value = True
            End If

            sbbButtonBar.ButtonEnabled("Grava") = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the default organogram and its lotação mask, then restores the saved settings into the
    ''' controls and chooses the mode. Company mode shows the saved code or the company name;
    ''' lotação mode loads the grid.
    ''' </summary>
    Private Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me)


            Screen6.MousePointer = 11

            LoccdOrganograma = ProcuraOrganogramaPadrao()
            locMascara = ProcuraMascaraLotacao(LoccdOrganograma)

            ReDim LocLotacao(0)
            ReDim locOrgao(0)

            Screen6.MousePointer = 11

            glbSQL = "select * from FuPrInstalacao"

            ' If the settings table can't be read, the form stays with its default control states.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaForwardOnly, glbPlataforma, snpFuPrInstalacao) Then
                Exit Sub
            End If

            locInquebra = 0
            LocNivel = 0
            loccdPrefixoMatricula = 0
            ' Marks the first load so that CarregaLotacao keeps the stored cdOrgao values.
            locprivez = True
            locoptEmpresa = 0
            locoptLotacao = 0
            LocCodigo = 0
            locNome = 0
            locComMascara = 0
            locAbreviado = 0
            locComMascara = 0

            fraComposicao.Enabled = False

            ' With no settings row, every local stays 0, which leads to company mode below.
            If Not snpFuPrInstalacao.EOF Then

                If Not IsNull(snpFuPrInstalacao("cdPrefixoMatricula").Value) Then

                    If snpFuPrInstalacao("cdPrefixoMatricula").Value <> 0 Then

                        loccdPrefixoMatricula = snpFuPrInstalacao("cdPrefixoMatricula").Value

                    End If

                End If

                If Not IsNull(snpFuPrInstalacao("inQuebraLotacao").Value) Then

                    If snpFuPrInstalacao("inQuebraLotacao").Value <> 0 Then

                        locInquebra = snpFuPrInstalacao("inQuebraLotacao").Value
                        LocNivel = snpFuPrInstalacao("inQuebraLotacao").Value

                    End If
                End If

                ' A null flag clears the checkbox. A stored 0 leaves it as the designer set it.
                If Not IsNull(snpFuPrInstalacao("inCompostoCodigo").Value) Then
                    If snpFuPrInstalacao("inCompostoCodigo").Value <> 0 Then
                        LocCodigo = snpFuPrInstalacao("inCompostoCodigo").Value
                        chkCodigo.Value = 1
                    End If
                Else
                    chkCodigo.Value = 0
                End If

                If Not IsNull(snpFuPrInstalacao("inCompostoDescricao").Value) Then
                    If snpFuPrInstalacao("inCompostoDescricao").Value <> 0 Then
                        locNome = snpFuPrInstalacao("inCompostoDescricao").Value
                        chkNome.Value = 1
                    End If
                Else
                    chkNome.Value = 0
                End If

                ' The abbreviation flag is honored only when the name is part of the composition.
                If chkNome.Value <> 0 Then
                    If Not IsNull(snpFuPrInstalacao("inCompostoAbreviado").Value) Then
                        If snpFuPrInstalacao("inCompostoAbreviado").Value <> 0 Then
                            locAbreviado = snpFuPrInstalacao("inCompostoAbreviado").Value
                            chkAbreviado.Value = 1
                        End If
                    Else
                        chkAbreviado.Value = 0
                    End If
                    chkAbreviado.Enabled = True
                Else
                    chkAbreviado.Value = 0
                    chkAbreviado.Enabled = False
                End If

                ' The mask choice is honored only when the code is part of the composition; a code
                ' without a saved mask flag defaults to no mask.
                If chkCodigo.Value <> 0 Then
                    If Not IsNull(snpFuPrInstalacao("inComMascara").Value) Then
                        If snpFuPrInstalacao("inComMascara").Value <> 0 Then
                            locComMascara = snpFuPrInstalacao("inComMascara").Value
                        End If
                    End If

                    If locComMascara <> 0 Then
                        optComMascara.Value = True
                    Else
                        optSemMascara.Value = True
                    End If

                    optComMascara.Enabled = True
                    optSemMascara.Enabled = True
                Else
                    locComMascara = 0
                    optComMascara.Value = False
                    optSemMascara.Value = False
                    optComMascara.Enabled = False
                    optSemMascara.Enabled = False
                End If


                ' A zero level means company mode, so the composition settings are cleared and
                ' locked. A level with neither part flagged falls back to name only.
                If locInquebra = 0 Then
                    chkCodigo.Value = 0
                    chkNome.Value = 0
                    chkAbreviado.Value = 0
                    optComMascara.Value = False
                    optSemMascara.Value = False
                    fraComposicao.Enabled = False
                Else
                    fraComposicao.Enabled = True
                    If LocCodigo = 0 And locNome = 0 Then
                        locNome = -1
                        locComMascara = 0
                        chkCodigo.Value = 0
                        chkNome.Value = 1
                        chkAbreviado.Value = 0
                        optComMascara.Enabled = False
                        optSemMascara.Enabled = False
                    End If

                End If

            End If

            glbSQL = "select * from FuPrOrgaoLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaForwardOnly, glbPlataforma, snpFuPrOrgaoLotacao) Then
                Exit Sub
            End If

            StatusLog = 0

            ' locInquebra decides the mode: 0 selects company mode and any other value selects
            ' lotação mode at that level.
            If locInquebra = 0 Then

                optEmpresa.Value = True
                locoptEmpresa = -1
                locoptLotacao = 0

                txtCdLocalizacao.Visible = True

                If Not snpFuPrOrgaoLotacao.EOF Then
                    StatusLog = -1
                    ' StatusLog -1 records that a mapping exists; an empty cdOrgao shows as blank.
                    txtCdLocalizacao.Text = If(IsNull(snpFuPrOrgaoLotacao("cdOrgao").Value), "", snpFuPrOrgaoLotacao("cdOrgao").Value)
                Else
                    ' With no saved mapping, the company name is offered as the default code.
                    txtCdLocalizacao.Text = glbNomeEmpresa
                End If

            Else

                optLotacao.Value = True
                locoptEmpresa = 0
                locoptLotacao = -1

                ' Runs while locprivez is still True, so saved mappings fill the grid. Clearing
                ' the flag afterwards lets later option changes recompose the codes.
                CarregaLotacao()

                locprivez = False

            End If

            snpFuPrOrgaoLotacao.Close()

            optEmpresa.Enabled = True
            optLotacao.Enabled = True

            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites only the FuPrInstalacao settings row from the current controls, in its own
    ''' transaction, using the same column layout as Grava.
    ''' </summary>
    Private Sub GravaIndicador()
        On Error GoTo Trata_Erro

        supBeginTrans()

        glbSQL = "Delete From FuPrInstalacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        glbSQL = "INSERT INTO  FuPrInstalacao ("
        glbSQL = glbSQL & "InQuebraLotacao, "
        glbSQL = glbSQL & "inCompostoCodigo, "
        glbSQL = glbSQL & "inCompostoDescricao, "
        glbSQL = glbSQL & "inCompostoAbreviado, "
        glbSQL = glbSQL & "inComMascara,  "
        glbSQL = glbSQL & "cdPrefixoMatricula) "
        glbSQL = glbSQL & "VALUES ("

        If optEmpresa.Value = True Then
            locInquebra = 0
            glbSQL = glbSQL & "0"
        Else
            locInquebra = Val(mskCdNivel.Text)
            glbSQL = glbSQL & Val(mskCdNivel.Text)
        End If

        glbSQL = glbSQL & ", " & chkCodigo.Value
        glbSQL = glbSQL & ", " & chkNome.Value
        glbSQL = glbSQL & ", " & chkAbreviado.Value
        ' Writes CBool of the mask option, where Grava writes CBool of a 1/0 conversion.
        glbSQL = glbSQL & ", " & CBool(optComMascara.Value)
        glbSQL = glbSQL & ", " & loccdPrefixoMatricula
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        supCommitTrans()

        Exit Sub

Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                supLimpaForm(Me)
                Screen6.MousePointer = 0

        End Select

        Exit Sub

    End Sub

    ''' <summary>
    ''' Validates the level unless focus is moving to the company option, where the level doesn't
    ''' apply. Empty or zero is rejected, and so is any level with no description for this
    ''' organogram.
    ''' </summary>
    Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave

        Try
            If Not Me.ActiveControl6 Is optEmpresa Then

                If Not supValidaCampo(mskCdNivel) Then
                    Exit Sub
                End If

                If mskCdNivel.Text = "" Then
                    mskCdNivel.Text = "0"
                End If

                If Val(mskCdNivel.Text) = 0 Then
                    supSMsgBox("Informe o nível", 48)
                    supVoltaCampo(mskCdNivel)
                    Exit Sub
                End If

                lblDsNivel.Caption = ProcuraNivel(LoccdOrganograma, mskCdNivel.Text)

                If lblDsNivel.Caption = "" Then
                    supSMsgBox("nível não cadastrado", 48)
                    supVoltaCampo(mskCdNivel)
                    Exit Sub
                End If

                ' The text is converted to Short and stored in locInquebra, the level that
                ' CarregaLotacao reads.
                locInquebra = mskCdNivel.Text
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After the first load, switching to the masked code rebuilds the grid.
    ''' </summary>
    Private Sub optComMascara_Click() Handles optComMascara.Click

        Try
            DoEvents6()
            If GetFocus() <> optComMascara.hWnd Then Exit Sub

            If Not locprivez Then
                CarregaLotacao()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub optComMascara_Leave() Handles optComMascara.Leave
        Try
            supValidaCampo(optComMascara)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Applies the company-mode layout before the focus check, so programmatic selections such as
    ''' in sbbButtonBar_Limpa also switch the screen.
    ''' </summary>
    Private Sub optEmpresa_Click() Handles optEmpresa.Click

        Try
            DoEvents6()

            locInquebra = 0

            txtCdLocalizacao.Visible = True
            lblDsNivel.Visible = False
            mskCdNivel.Visible = False
            fraComposicao.Enabled = False

            trgOrgao.Visible = False

            If GetFocus() <> optEmpresa.hWnd Then Exit Sub

            ' A user switch clears the form only when the form didn't load in company mode and the
            ' first load is over. locprivez stays True when the form loaded in company mode.
            If Not locoptEmpresa And Not locprivez Then
                supLimpaForm(Me)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub optEmpresa_Leave() Handles optEmpresa.Leave
        Try
            ' Moving between the two mode options skips validation.
            If Me.ActiveControl6 Is optLotacao Then Exit Sub
            supValidaCampo(optEmpresa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the level field, the composition frame and the grid, and hides and clears the company
    ''' code, again before the focus check.
    ''' </summary>
    Private Sub OptLotacao_Click() Handles optLotacao.Click

        Try
            DoEvents6()

            lblDsNivel.Visible = True
            mskCdNivel.Visible = True
            fraComposicao.Enabled = True

            trgOrgao.Visible = True

            txtCdLocalizacao.Visible = False
            txtCdLocalizacao.Text = ""

            If GetFocus() <> optLotacao.hWnd Then Exit Sub

            ' A user switch clears the form only when the form didn't load in lotação mode and
            ' locprivez has been cleared.
            If Not locoptLotacao And Not locprivez Then
                supLimpaForm(Me)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub OptLotacao_Leave() Handles optLotacao.Leave
        Try
            If Me.ActiveControl6 Is optEmpresa Then Exit Sub
            supValidaCampo(optLotacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After the first load, switching to the unmasked code rebuilds the grid.
    ''' </summary>
    Private Sub optSemMascara_Click() Handles optSemMascara.Click

        Try
            DoEvents6()
            If GetFocus() <> optSemMascara.hWnd Then Exit Sub

            If Not locprivez Then
                CarregaLotacao()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub optSemMascara_Leave() Handles optSemMascara.Leave

        Try
            supValidaCampo(optSemMascara)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the Empresa table by name and returns the cdOrganograma of its first row. It returns 0
    ''' when the table is empty or can't be opened.
    ''' </summary>
    Private Function ProcuraOrganogramaPadrao() As Short

        Dim snpLocal As DAORecordset

        glbSQL = "Empresa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaForwardOnly, glbPlataforma, snpLocal) Then
            Exit Function
        End If

        ProcuraOrganogramaPadrao = If(snpLocal.EOF, 0, snpLocal("cdOrganograma").Value)

        snpLocal.Close()

    End Function

    ''' <summary>
    ''' Deletes every FuPrOrgaoLotacao row and calls supRollback if the delete fails.
    ''' </summary>
    Private Sub RemoveDados()

        glbSQL = "Delete From FuPrOrgaoLotacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAction, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Keeps the cursor on column 3, the cdOrgao column, before handing the event to the shared
    ''' grid routine.
    ''' </summary>
    Private Sub trgOrgao_CellChange() Handles trgOrgao.CellChange

        Try
            ' Column 3 is the only column whose edits are stored, as handled in
            ' trgOrgao_CellValidate.
            trgOrgao.ColumnIndex = 3

            supTGCellChange(Me.trgOrgao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgOrgao_Click() Handles trgOrgao.Click

        Try
            trgOrgao.ColumnIndex = 3

            Select Case trgOrgao.ColumnIndex

                Case 1, 2
                    trgOrgao.ColumnIndex = 1
                Case Else

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgOrgao_ColumnChange() Handles trgOrgao.ColumnChange

        Try
            trgOrgao.HelpContextID = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Called by the grid for each visible cell. Row is used directly as the index into the
    ''' parallel arrays, and the column picks which value is shown.
    ''' </summary>
    Private Sub trgOrgao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgOrgao.Fetch

        Try
            Select Case col

                Case 1

                    ' The masked code is trimmed for display; the stored Campo1 keeps its padding.
                    Value = Trim(LocLotacao(Row).Campo1)

                Case 2

                    Value = LocLotacao(Row).Campo2

                Case 3

                    Value = locOrgao(Row)

                Case Else

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgOrgao_Enter() Handles trgOrgao.Enter

        Try
            ' Informa a rotina SUGRID.BAS que este objeto recebeu o Focus
            supTGGotFocus(Me.trgOrgao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The shared routine returns 900 when the cursor leaves from the top-left cell, and focus then
    ''' goes back to the button bar. Codes 1000 and 1100 get no action.
    ''' </summary>
    Private Sub trgOrgao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgOrgao.KeyDown

        Try
            trgOrgao.ColumnIndex = 3

            Select Case supTGKeyDown(Me.trgOrgao, KeyCode, Shift)

                Case 900

                    ' Col = 0: Linha = 0 - Sobe para o Controle Anterior

                    supVoltaCampo(sbbButtonBar)

                Case 1000

                    ' Col = 0: Linha = 0 - Sai para o Campo que está abaixo da tabela

                Case 1100

                    ' Col <> 0 - Leve o foco para a primeira coluna

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgOrgao_RowInsert(ByVal Row As Integer) Handles trgOrgao.RowInsert

    End Sub

    Private Sub trgOrgao_RowDelete(ByVal Row As Integer) Handles trgOrgao.RowDelete

    End Sub

    Private Sub trgOrgao_KeyPress(ByRef KeyAscii As Short) Handles trgOrgao.KeyPress

        Try
            ' Repassa o evento KeyPress para a rotina SUGRID.BAS
            supTGKeyPress(Me.trgOrgao, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A return of 1 from the shared routine keeps the focus on the grid.
    ''' </summary>
    Private Sub trgOrgao_Leave() Handles trgOrgao.Leave

        Try
            ' Informa a rotina SUGRID.BAS que este objeto perdeu o Focus
            If supTGLostFocus(Me.trgOrgao) = 1 Then
                supVoltaCampo(Me.trgOrgao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgOrgao_RowChange() Handles trgOrgao.RowChange

        Try
            supTGRowChange(Me.trgOrgao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only column 3 is validated. A blank code is refused and the edit is cancelled with the
    ''' cursor moved to the start of the cell. Otherwise the value is stored in locOrgao, where
    ''' Grava reads it.
    ''' </summary>
    Private Sub trgOrgao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOrgao.CellValidate

        Try
            If Not supValidaCampo(trgOrgao) Then
                Exit Sub
            End If

            Select Case col
                Case 1

                Case 2

                Case 3
                    If Trim(Value) = "" Then

                        supSMsgBox("Informe o código!", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub

                    End If
                    locOrgao(Row) = Value
                    trgOrgao.Refresh(0)


            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prefills an empty company code with the company name when the field gains focus.
    ''' </summary>
    Private Sub txtCdLocalizacao_Enter() Handles txtCdLocalizacao.Enter

        Try
            If txtCdLocalizacao.Text = "" Then
                txtCdLocalizacao.Text = glbNomeEmpresa
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the generic field validation when the field loses focus; an empty field needs no
    ''' further handling.
    ''' </summary>
    Private Sub txtCdLocalizacao_Leave() Handles txtCdLocalizacao.Leave

        Try
            If Not supValidaCampo(txtCdLocalizacao) Then
                Exit Sub
            End If

            If txtCdLocalizacao.Text = "" Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
