' Maintains the break-level setting in AtSaseInstalacao.InQuebraLotacao and the organ codes in
' AtSaseOrgaoLotacao, in one of two modes. In company mode the level is 0 and a single row holds
' the organ typed in txtCdLocalizacao. In level mode, the level comes from mskCdNivel, and
' PercentualFilial fills the parallel arrays LocLotacao and locOrgao with one grid row per Lotacao
' record at that level. The grid reads and edits those arrays through its Fetch and CellValidate
' handlers, and Grava writes them back. Grava, Exclui and GravaIndicador each rewrite whole tables
' inside a transaction, and LocInQuebra tracks which level is currently stored.
Imports SUControls
Imports SUControls.SUButtonBarButton
Imports SULibrary
Imports SULibrary.modSUGRID
Imports SULibrary.modSUIMPORT
Imports GP.Comum.modComum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Friend Class frmAtSaLotacao
    Inherits frmBase

    ''' <summary>
    ''' Organ code per grid row, indexed in step with LocLotacao; slot 0 is never shown or saved.
    ''' </summary>
    Dim locOrgao() As String
    ''' <summary>
    ''' Grid rows from 1 to the upper bound: campo1 holds the masked lotação code and campo2 its
    ''' name; slot 0 is unused.
    ''' </summary>
    Dim LocLotacao() As typQualquer
    Dim snpAtSaseOrgaoLotacao As DAORecordset
    Dim snpAtSaseInstalacao As DAORecordset

    ''' <summary>
    ''' Loop index shared by PercentualFilial and Grava, so neither may call the other inside its
    ''' loop.
    ''' </summary>
    Dim locContador As Short
    Dim locTeste As String, LocMascara As String
    Dim locInEmpresa As Short
    Dim locInFilial As Short
    ''' <summary>
    ''' Set by ProcuraNumerodeNiveis to the number of dot-separated groups in LocMascara.
    ''' </summary>
    Dim locNrNiveisMascara As Short
    ''' <summary>
    ''' Break level currently stored: 0 means company mode, any other value is a Nivel code, and 9
    ''' is set by OptLotacao_Click once the switch from company mode has been confirmed.
    ''' </summary>
    Dim LocInQuebra As Short
    ''' <summary>
    ''' Organogram read from the first Empresa row at load; every Nivel and Lotacao query filters on
    ''' it.
    ''' </summary>
    Dim loccdOrganograma As Short
    Dim locRetorno As Short

    ''' <summary>
    ''' 0 when Form_Load found no stored company-mode row, -1 when it did; Grava logs INC or ALT
    ''' from it.
    ''' </summary>
    Dim StatusLog As Short


    ''' <summary>
    ''' Fills the global lookup parameters read by supConsultaTabela, then copies the chosen code
    ''' and its description back into the level field.
    ''' </summary>
    Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick

        On Error GoTo L1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbTituloConsulta = "Nível"
        glbNomeTabela = "Nivel"
        glbCampo = "[cdNivel][dsNivel]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdNivel"

        ' Only levels of the current organogram are offered.
        glbSQL = "Select * from Nivel where cdOrganograma = " & CStr(loccdOrganograma)

        ' Platform 1 identifies the database by name; any other platform uses the ODBC connect
        ' string instead.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        supConsultaTabela("", Nothing)

        ' An empty selection means the lookup was cancelled, so the field keeps its old value.
        If glbItemSelect <> "" Then
            mskCdNivel.Text = glbItemSelect
            lblDsNivel.Caption = ProcuraNivel(loccdOrganograma, mskCdNivel.Text)
            supVoltaCampo(mskCdNivel)
        Else
            supVoltaCampo(mskCdNivel)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If mskCdNivel.Text = "" Then
            supVoltaCampo(mskCdNivel)
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Clears both configuration tables completely, since they hold no key per company, then resets
    ''' the form to the empty company-mode state.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo L1

        If supConfirmaExclusao() Then

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Both deletes share one transaction, so either both tables are emptied or neither is.
            supBeginTrans()

            glbSQL = "DELETE FROM AtSaseOrgaoLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                supRollback()
                GoTo L1
            End If

            glbSQL = "Delete From AtSaseInstalacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                supRollback()
                GoTo L1
            End If

            ' The log entry is written before the commit, so it belongs to the same transaction.
            supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC  AtSASEparametrizacao")
            supCommitTrans()

            LocInQuebra = 0
            Call supLimpaForm(Me)
            Call supVoltaCampo(optEmpresa)
        End If

        Exit Sub

L1:

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Saves by replacing the data, not updating it: all organ rows are deleted and inserted again,
    ''' then the single installation row is replaced, all in one transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo L1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Iniciant Transação
        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Any failed statement rolls back and jumps to L0, where supVerificaErro decides: 1
        ' retries the statement with Resume, 2 clears the form.
        supBeginTrans()

        'arruma a tabela de lotação para dar um novo insert
        glbSQL = "DELETE FROM AtSaseOrgaoLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
            supRollback()
            GoTo L0
        End If

        ' Level mode writes rows 1 through N of the arrays; slot 0 is skipped because the loop
        ' starts at 1.
        If optLotacao.Value Then
            For locContador = 1 To VB6ArrayMethods.UBound6(LocLotacao, 1)
                glbSQL = "INSERT INTO AtSaseOrgaoLotacao ("
                glbSQL = glbSQL & "cdLotacao, "
                glbSQL = glbSQL & "cdOrgao) "
                glbSQL = glbSQL & "VALUES ("
                ' The code goes into the table after supTiraMascara, unlike the masked form shown
                ' in the grid. Values are wrapped in double quotes, with inner quotes doubled by
                ' supDuplicaAspas.
                glbSQL = glbSQL & """" & supDuplicaAspas(supTiraMascara(LocLotacao(locContador).campo1, locRetorno)) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(locOrgao(locContador)) & """"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo L0
                End If

            Next
        Else
            ' Company mode stores exactly one row, whose lotação code is a single space.
            glbSQL = "INSERT INTO AtSaseOrgaoLotacao ("
            glbSQL = glbSQL & "cdLotacao, "
            glbSQL = glbSQL & "cdOrgao) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & """" & supDuplicaAspas(" ") & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Not IsNull(txtCdLocalizacao.Text), txtCdLocalizacao.Text, " ")) & """"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                supRollback()
                GoTo L0
            End If
        End If

        'Arruma o AtSaseInstalacao
        glbSQL = "Delete From AtSaseInstalacao"

        ' The installation table is emptied first, so it ends up with exactly the one row inserted
        ' below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
            supRollback()
            GoTo L0
        End If

        'Atualizando parâmetros na Tabela de AtSaSeParametrização
        glbSQL = "INSERT INTO  AtSaseInstalacao (InQuebraLotacao) VALUES ("
        ' The level is taken from the option buttons at save time. For example, with Lotação
        ' chosen and level "3", the statement becomes VALUES (3) and LocInQuebra becomes 3.
        If optEmpresa.Value Then
            glbSQL = glbSQL & "0"
            LocInQuebra = 0
        Else
            glbSQL = glbSQL & Val(mskCdNivel.Text)
            LocInQuebra = Val(mskCdNivel.Text)
        End If
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
            supRollback()
            GoTo L0
        End If

        ' StatusLog is -1 only when Form_Load found a stored company-mode row, so level mode is
        ' always logged as INC.
        supLogAtualizacao(Me.sbbButtonBar.Menu, If(StatusLog <> 0, "ALT", "INC") & "  AtSaseOrgaoLotacao")

        supCommitTrans()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.ButtonEnabled("Grava") = False

        ' A successful save closes the form instead of leaving it open for more edits.
        supFechaForm()

        Exit Sub

L0:

        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case Else
                Exit Sub

        End Select

        Exit Sub

L1:

        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo L1

        optLotacao.Enabled = True
        optEmpresa.Enabled = True
        mskCdNivel.Enabled = True
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        optEmpresa.Value = True
        optLotacao.Value = False
        txtCdLocalizacao.Visible = True
        txtCdLocalizacao.Text = ""
        lblDsNivel.Visible = False
        mskCdNivel.Visible = False
        ReDim LocLotacao(0)
        ReDim locOrgao(0)
        trgOrgao.Visible = False
        LocInQuebra = 0

        Exit Sub
L1:
        supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Reads the stored level to choose the starting mode. Company mode loads its organ into the
    ''' text box; level mode rebuilds the grid.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo L1

        ajustaPropriedadesPadrao(Me)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The organogram must be known before the mask lookup, and before PercentualFilial or any
        ' Nivel lookup runs.
        loccdOrganograma = ProcuraOrganogramaPadrao()
        LocMascara = ProcuraMascaraLotacao(loccdOrganograma)

        ReDim LocLotacao(0)
        ReDim locOrgao(0)

        glbSQL = "select * from AtSaseInstalacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpAtSaseInstalacao) Then Exit Sub

        LocInQuebra = 0

        ' A missing row, a NULL or a zero all leave LocInQuebra at 0, which opens the form in
        ' company mode.
        If Not snpAtSaseInstalacao.EOF Then
            If Not IsNull(snpAtSaseInstalacao("inQuebraLotacao").Value) Then

                If snpAtSaseInstalacao("inQuebraLotacao").Value <> 0 Then
                    LocInQuebra = snpAtSaseInstalacao("inQuebraLotacao").Value
                End If
            End If
        End If

        ' A bare table name opens the whole AtSaseOrgaoLotacao table; only its first row is read
        ' below.
        glbSQL = "AtSaseOrgaoLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpAtSaseOrgaoLotacao) Then Exit Sub

        StatusLog = 0 'inclusão

        If LocInQuebra = 0 Then

            optEmpresa.Value = True
            txtCdLocalizacao.Visible = True

            If Not snpAtSaseOrgaoLotacao.EOF Then

                StatusLog = -1 'alteração

                ' A stored row blocks Limpa, so the user cannot blank the form over data that
                ' exists.
                txtCdLocalizacao.Text = If(IsNull(snpAtSaseOrgaoLotacao("cdOrgao").Value), "", snpAtSaseOrgaoLotacao("cdOrgao").Value)

                sbbButtonBar.ButtonEnabled("Limpa") = False
            Else
                ' With no stored row, the company name is offered as the default organ.
                txtCdLocalizacao.Text = glbNomeEmpresa
            End If

            ' These Short fields receive True or False, which become -1 or 0.
            locInEmpresa = True
            locInFilial = False

        Else

            ' PercentualFilial needs LocInQuebra already set, because it copies that value into
            ' the level field before querying.
            optLotacao.Value = True
            PercentualFilial()

            locInEmpresa = False
            locInFilial = True
        End If

        snpAtSaseOrgaoLotacao.Close()

        optEmpresa.Caption = glbNomeEmpresa

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Saves the level indicator on unload, and replaces any exception with one generic message.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Try

            GravaIndicador()

        Catch

            Throw New Exception("Erro ao gravar Indicador")

        End Try

    End Sub

    ''' <summary>
    ''' Rewrites only AtSaseInstalacao from the current option and level field, in its own
    ''' transaction. It leaves AtSaseOrgaoLotacao alone and updates LocInQuebra the same way Grava
    ''' does.
    ''' </summary>
    Private Sub GravaIndicador()

        On Error GoTo L1

        supBeginTrans()

        'Arruma o AtSaseInstalacao
        glbSQL = "Delete From AtSaseInstalacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
            GoTo L1
        End If

        'Atualizando parâmetros na Tabela de AtSaSeParametrização
        glbSQL = "INSERT INTO  AtSaseInstalacao (InQuebraLotacao) VALUES ("
        If optEmpresa.Value Then
            glbSQL = glbSQL & "0"
            LocInQuebra = 0
        Else
            glbSQL = glbSQL & Val(mskCdNivel.Text)
            LocInQuebra = Val(mskCdNivel.Text)
        End If
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
            GoTo L1
        End If

        supCommitTrans()

        Exit Sub

L1:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Validates the typed level, then applies a level change: persists it, locks the mode controls
    ''' and reloads the grid for the new level.
    ''' </summary>
    Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave

        On Error GoTo L1

        If Not supValidaCampo(mskCdNivel) Then Exit Sub

        ' A blank entry becomes "0", which the next check rejects, so a level is mandatory.
        If mskCdNivel.Text = "" Then
            mskCdNivel.Text = "0"
        End If

        If Val(mskCdNivel.Text) = 0 Then
            supSMsgBox("Informe o nível", vbExclamation)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        ' ProcuraNivel returns an empty caption for a code that is not registered for this
        ' organogram, and that is treated as invalid.
        lblDsNivel.Caption = ProcuraNivel(loccdOrganograma, mskCdNivel.Text)

        If lblDsNivel.Caption = "" Then
            supSMsgBox("nível não cadastrado", vbExclamation)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        ' Once a valid level is accepted, the mode cannot be changed until Limpa re-enables the
        ' option buttons.
        optLotacao.Enabled = False
        optEmpresa.Enabled = False

        ' Re-entering the stored level changes nothing, so it only refreshes the Grava and Exclui
        ' permissions.
        If LocInQuebra = Val(mskCdNivel.Text) Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            Exit Sub

        Else

            ' At 9 the user already confirmed the switch in OptLotacao_Click, so no second prompt
            ' is shown. For example, going 0 to 9 by option click and then typing 2 skips the
            ' prompt and stores 2.
            If LocInQuebra <> 9 Then

                If supFMsgBox("Você mudou o Nível Quebra isto significa que as informações referentes a esta função serão todas excluidas. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then

                    GravaIndicador()

                    LocInQuebra = mskCdNivel.Text
                Else
                    ' A declined change restores the previous level and its description.
                    mskCdNivel.Text = LocInQuebra
                    lblDsNivel.Caption = ProcuraNivel(loccdOrganograma, mskCdNivel.Text)
                    supVoltaCampo(mskCdNivel)
                    Exit Sub
                End If

            End If

            ' Runs on both paths that reach it, so the new level is stored before the grid is
            ' rebuilt for it.
            GravaIndicador()
            LocInQuebra = mskCdNivel.Text
            mskCdNivel.Enabled = False

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            PercentualFilial()

            supVoltaCampo(trgOrgao)
        End If

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Switching back to company mode from any stored level, including 9, needs confirmation and
    ''' then stores level 0 at once.
    ''' </summary>
    Private Sub optEmpresa_Click() Handles optEmpresa.Click

        On Error GoTo L1

        If LocInQuebra > 0 Then
            If supFMsgBox("Você mudou o Nível Quebra isto significa que as informações referentes a esta função serão todas excluidas. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                Call GravaIndicador()
                LocInQuebra = 0
            Else
                ' On refusal, focus returns to the Lotação option and the level controls stay
                ' visible.
                Call supVoltaCampo(optLotacao)
                Exit Sub
            End If
        End If

        txtCdLocalizacao.Visible = True
        lblDsNivel.Visible = False
        mskCdNivel.Visible = False
        trgOrgao.Visible = False

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub optEmpresa_Leave() Handles optEmpresa.Leave

        On Error GoTo L1

        If supValidaCampo(optEmpresa) = False Then
            Exit Sub
        End If

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Switching from company mode to level mode needs confirmation; 9 then marks the switch as
    ''' confirmed until a real level is entered.
    ''' </summary>
    Private Sub OptLotacao_Click() Handles optLotacao.Click

        On Error GoTo L1

        If LocInQuebra = 0 Then
            If supFMsgBox("Você mudou o Nível Quebra isto significa que as informações referentes a esta função serão todas excluidas. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                Call GravaIndicador()
                LocInQuebra = 9
            Else
                Call supVoltaCampo(optEmpresa)
                Exit Sub
            End If
        End If

        lblDsNivel.Visible = True
        mskCdNivel.Visible = True
        trgOrgao.Visible = True
        txtCdLocalizacao.Visible = False
        txtCdLocalizacao.Text = ""

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub OptLotacao_Leave() Handles optLotacao.Leave

        On Error GoTo L1

        If supValidaCampo(optLotacao) = False Then
            Exit Sub
        End If

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid arrays from Lotacao at the current break level. Each row gets its stored
    ''' organ code, or the lotação name as a default.
    ''' </summary>
    Private Sub PercentualFilial()

        Dim SnpLotacao As DAORecordset

        ' A stored 0 (company mode) opens on level 1.
        mskCdNivel.Text = LocInQuebra
        If mskCdNivel.Text = "0" Then
            mskCdNivel.Text = "1"
        End If

        lblDsNivel.Caption = ProcuraNivel(loccdOrganograma, mskCdNivel.Text)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & loccdOrganograma & " and NrNivel = " & Val(mskCdNivel.Text) & " order by CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, SnpLotacao) Then Exit Sub

        ' Arrays get N+1 slots so rows 1..N line up with the grid's row numbers; slot 0 stays
        ' empty.
        ReDim LocLotacao(SnpLotacao.RecordCount)
        ReDim locOrgao(SnpLotacao.RecordCount)

        For locContador = 1 To SnpLotacao.RecordCount

            LocLotacao(locContador).campo1 = supEditaMascara(SnpLotacao("cdLotacao").Value, LocMascara)
            LocLotacao(locContador).campo2 = SnpLotacao("nmLotacao").Value

            ' Lookups use the same supTiraMascara form of the code that Grava writes. A blank code
            ' becomes a single space, which matches the company-mode row.
            locTeste = supTiraMascara(SnpLotacao("cdLotacao").Value, locRetorno)

            If Trim(locTeste) = "" Then locTeste = Space(1)

            ProcuraNumerodeNiveis()

            glbSQL = "SELECT * from AtSaseOrgaoLotacao WHERE CdLotacao = '" & Replace(locTeste, "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpAtSaseOrgaoLotacao) Then GoTo L1

            ' Any stored organ for a row disables Limpa, just as in company-mode load.
            If Not snpAtSaseOrgaoLotacao.EOF Then
                locOrgao(locContador) = snpAtSaseOrgaoLotacao("cdOrgao").Value
                sbbButtonBar.ButtonEnabled("Limpa") = False
            Else
                locOrgao(locContador) = LocLotacao(locContador).campo2
            End If

            SnpLotacao.MoveNext()

        Next locContador

        ' The grid row count is the array upper bound N, so Fetch is called only for rows 1..N.
        trgOrgao.Rows = VB6ArrayMethods.UBound6(LocLotacao, 1)

        trgOrgao.Refresh(0)

        SnpLotacao.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

L1:
    End Sub

    ''' <summary>
    ''' Counts the levels in LocMascara: trailing spaces and one trailing dot are dropped, then dots
    ''' are counted plus one. For example "99.99.999." becomes "99.99.999", which has 2 dots and so
    ''' 3 levels. A mask with no dot gives 1.
    ''' </summary>
    Private Sub ProcuraNumerodeNiveis()

        Dim locMascaraPlano As String, locCaractere As String
        Dim locPosicao As Short

        locMascaraPlano = LocMascara
        locNrNiveisMascara = 1

        If InStr(locMascaraPlano, ".") Then
            locMascaraPlano = RTrim(locMascaraPlano)

            If Mid(locMascaraPlano, VB6Methods.Len6(locMascaraPlano), 1) = "." Then
                locMascaraPlano = Mid(locMascaraPlano, 1, VB6Methods.Len6(locMascaraPlano) - 1)
            End If

            For locPosicao = 1 To VB6Methods.Len6(locMascaraPlano)
                locCaractere = Mid(locMascaraPlano, locPosicao, 1)

                If locCaractere = "." Then
                    locNrNiveisMascara += 1
                End If
            Next locPosicao
        End If

    End Sub

    ''' <summary>
    ''' Returns cdOrganograma from the first Empresa row, or 0 when the table cannot be opened or is
    ''' empty.
    ''' </summary>
    Private Function ProcuraOrganogramaPadrao() As Short

        Dim snpEmpresa As DAORecordset

        glbSQL = "Empresa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpEmpresa) Then Return 0

        'retorna o campo cdOrganograma
        ProcuraOrganogramaPadrao = If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)
        snpEmpresa.Close()

    End Function

    ''' <summary>
    ''' Empties AtSaseOrgaoLotacao and rolls back the current transaction if the delete fails.
    ''' </summary>
    Private Sub RemoveDados()

        glbSQL = "Delete From AtSaseOrgaoLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The column is forced to 3 before the library handler runs, so only the organ column is
    ''' edited.
    ''' </summary>
    Private Sub trgOrgao_CellChange() Handles trgOrgao.CellChange

        On Error GoTo L1

        trgOrgao.ColumnIndex = 3

        supTGCellChange(trgOrgao)

        Exit Sub

L1:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgOrgao_Click() Handles trgOrgao.Click

        On Error GoTo L1

        trgOrgao.ColumnIndex = 3

        Select Case trgOrgao.ColumnIndex
            Case 1, 2
                trgOrgao.ColumnIndex = 1
        End Select

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgOrgao_ColumnChange() Handles trgOrgao.ColumnChange

        On Error GoTo L1

        trgOrgao.HelpContextID = 273040

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Virtual-grid callback: column 1 shows the trimmed masked code, column 2 the name, column 3
    ''' the editable organ code, all read from the arrays at index Row.
    ''' </summary>
    Private Sub trgOrgao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgOrgao.Fetch

        On Error GoTo L1

        Select Case Col
            Case 1
                Value = Trim(LocLotacao(Row).campo1)
            Case 2
                Value = LocLotacao(Row).campo2
            Case 3
                Value = locOrgao(Row)

        End Select

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgOrgao_Enter() Handles trgOrgao.Enter

        On Error GoTo L1

        Call supTGGotFocus(trgOrgao)

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The column is pinned to the organ column; a key result of 900 from supTGKeyDown moves focus
    ''' to the button bar.
    ''' </summary>
    Private Sub trgOrgao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgOrgao.KeyDown

        On Error GoTo L1

        trgOrgao.ColumnIndex = 3

        If supTGKeyDown(trgOrgao, KeyCode, Shift) = 900 Then
            supVoltaCampo(sbbButtonBar)
        End If

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgOrgao_KeyPress(ByRef KeyAscii As Short) Handles trgOrgao.KeyPress

        On Error GoTo L1

        supTGKeyPress(trgOrgao, KeyAscii)

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' A result of 1 from supTGLostFocus keeps focus in the grid; either way the save and delete
    ''' permissions are recomputed.
    ''' </summary>
    Private Sub trgOrgao_Leave() Handles trgOrgao.Leave

        On Error GoTo L1

        If supTGLostFocus(trgOrgao) = 1 Then
            supVoltaCampo(trgOrgao)
        End If

        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgOrgao_RowChange() Handles trgOrgao.RowChange

        On Error GoTo L1

        supTGRowChange(trgOrgao)

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Only column 3 is checked. A blank organ code is rejected by sending Home and cancelling the
    ''' edit; any other value is stored in locOrgao so Grava saves it.
    ''' </summary>
    Private Sub trgOrgao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOrgao.CellValidate

        On Error GoTo L1

        If supValidaCampo(trgOrgao) = False Then Exit Sub

        Select Case Col
            Case 1
            Case 3
                If Trim(Value) = "" Then
                    supSMsgBox("Informe o código!", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                Else
                    locOrgao(Row) = Value
                    trgOrgao.Refresh(0)

                End If
        End Select

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' An empty organ field defaults to the company name when it gets focus.
    ''' </summary>
    Private Sub txtCdLocalizacao_Enter() Handles txtCdLocalizacao.Enter

        On Error GoTo L1

        If txtCdLocalizacao.Text = "" Then
            txtCdLocalizacao.Text = glbNomeEmpresa
        End If

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Save and delete are enabled only once the field holds text.
    ''' </summary>
    Private Sub txtCdLocalizacao_Leave() Handles txtCdLocalizacao.Leave

        On Error GoTo L1

        If supValidaCampo(txtCdLocalizacao) = False Then Exit Sub

        If txtCdLocalizacao.Text = "" Then Exit Sub

        If txtCdLocalizacao.Text <> "" Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        End If

        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
