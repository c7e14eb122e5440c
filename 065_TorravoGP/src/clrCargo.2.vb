' Part of the clrCargo controller for the job-position (Cargo) form: it declares the form's
' event-bound controls and handles its legal-act, cancel, navigation and lookup events. The two
' legal-act buttons first confirm that the current position exists in the Cargo table. They then
' copy its stored creation or extinction legal-document fields into the shared glbDocumentoLegal
' and related globals, and open frmCadastraAtoLegal modally. Form_Activate disables the form while
' glbFrmMovimentoLegalIndividual is set. The lookup handlers prepare globals or call
' ConsultaTabela, read the chosen key back from glbItemSelect, check it, and move focus.
' Exceptions go to supTrataErro, except in Form_Activate, which ignores them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms

Partial Public Class clrCargo
    Inherits SUControlador

    ''' <summary>
    ''' WithEvents binds these controls to the handlers below, so their events are routed to this
    ''' controller.
    ''' </summary>
    Public WithEvents cmdAtoLegal As ISUCommandButton
    Public WithEvents txtDsCargo As ISUMask
    Public WithEvents txtNmCargo As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdAtoLegalESocial As ISUCommandButton
    Public WithEvents fraImpressao As ISUFrame
    Public WithEvents picTabs As ISUSSTab
    Public WithEvents mskcdSequenciaFaixa As ISUMask
    Public WithEvents mskNroMeses As ISUMask
    Public WithEvents mskcdEstruturaSalarial As ISUMask
    Public WithEvents mskcdGrupoFaixaSalarial As ISUMask
    Public WithEvents mskcdCargoPromocao As ISUMask
    Public WithEvents mskcdCargoGrupo As ISUMask
    Public WithEvents mskCdGrupoCboCargo As ISUMask
    Public WithEvents mskCdCboCargo As ISUMask
    Public WithEvents mskCdCboCargo94 As ISUMask
    Public WithEvents txtCdGrupoCboCargo94 As ISUMask

    ''' <summary>
    ''' Prepares the creation legal act of the loaded position and opens the legal-act dialog.
    ''' Nothing happens unless txtDsCargo is filled. If the query fails or finds no row for the
    ''' typed code, the position is treated as not yet saved and focus returns to txtNmCargo.
    ''' </summary>
    Public Sub cmdAtoLegal_Click()
        Try

            Dim DSATOLEGAL As DAORecordset

            If supCampoPreenchido(txtDsCargo) = True Then

                ' Val turns blank or non-numeric text into 0, and the query uses that number as
                ' is.
                If Not supCreateRecordset("SELECT * " & vbCrLf &
                                 "                             FROM Cargo " & vbCrLf &
                                 "                            WHERE cdCargo = " & Val(mskCdCargo.Text) & "",
                                 0,
                                 ModComum.glbDataBaseEmpresa,
                                 glbDatabaseEmpresaODBC,
                                 TipoRecordset.Cursor_Escrita,
                                 glbPlataforma, SnpCargo) Then
                    supSMsgBox("Termine a Gravação do Cargo.", vbExclamation)
                    supVoltaCampo(txtNmCargo)
                    Exit Sub
                End If

                If SnpCargo.EOF = True Then
                    supSMsgBox("Termine a Gravação do Cargo.", vbExclamation)
                    supVoltaCampo(txtNmCargo)
                    Exit Sub
                Else
                    'Coloca-lhe as variáveis globais do Ato Legal correspondentes à Referência
                    GlbCdMatriculaAtoL = 0
                    GlbSqContratoAtoL = 0
                    ' Even when a row exists, a code of 0 or less leaves the handler without
                    ' opening the dialog. glbChaveAtoL carries the position code as the key of the
                    ' act.
                    If Val(mskCdCargo.Text) > 0 Then

                        GlbCdMatriculaAtoL = 1
                        glbChaveAtoL = mskCdCargo.Text
                        'cdTipoMovimentoAto é CARGO: 7
                        GlbcdTipoMovimentoAto = 7
                    Else
                        Exit Sub
                    End If

                    ' COALESCE replaces NULL columns with 0 or a single space, so reading .Value
                    ' below never returns a database null into the typed glbDocumentoLegal fields.
                    If supCreateRecordset("SELECT " & vbCrLf &
                           "                        COALESCE(cdTipoDocumentoLegal, 0) AS cdTipoDocumentoLegal" & vbCrLf &
                           "                        ,COALESCE(dtAnoDocumentoLegal, 0) AS dtAnoDocumentoLegal" & vbCrLf &
                           "                        ,COALESCE(nrDocumentoLegal, ' ')  AS nrDocumentoLegal" & vbCrLf &
                           "                        ,COALESCE(sqMovimentoAto, 0)      AS sqMovimentoAto " & vbCrLf &
                           "                       FROM  Cargo " & vbCrLf &
                           "                       WHERE cdCargo = " & Val(mskCdCargo.Text) & "",
                      0,
                      ModComum.glbDataBaseEmpresa,
                      glbDatabaseEmpresaODBC,
                      TipoRecordset.Cursor_Escrita,
                      glbPlataforma,
                      DSATOLEGAL) <> 0 Then
                        'Determina se existe ultimo ato legal para selecionar
                        If Not DSATOLEGAL.EOF Then
                            'Se existir planilhas TB carregar como o ultimo ato selecionado 
                            glbDocumentoLegal.cdTipoDocumentoLegal = DSATOLEGAL("cdTipoDocumentoLegal").Value
                            glbDocumentoLegal.dtAnoDocumentoLegal = DSATOLEGAL("dtAnoDocumentoLegal").Value
                            glbDocumentoLegal.nrDocumentoLegal = DSATOLEGAL("nrDocumentoLegal").Value
                            glbDocumentoLegal.sqMovimentoAto = DSATOLEGAL("sqMovimentoAto").Value
                        Else
                            'Nova referência 
                            glbDocumentoLegal.cdTipoDocumentoLegal = 0
                            glbDocumentoLegal.dtAnoDocumentoLegal = 0
                            glbDocumentoLegal.nrDocumentoLegal = ""
                            glbDocumentoLegal.sqMovimentoAto = 0
                        End If
                        DSATOLEGAL.Close()
                    Else
                        'Nova referência 
                        glbDocumentoLegal.cdTipoDocumentoLegal = 0
                        glbDocumentoLegal.dtAnoDocumentoLegal = 0
                        glbDocumentoLegal.nrDocumentoLegal = ""
                        glbDocumentoLegal.sqMovimentoAto = 0
                    End If
                    'Frm Chamador
                    glbDocumentoLegal.frmChamador = Me.Form.Name
                    glbDocumentoLegal.BotaoChamador = "Criação"
                    ' Form_Activate checks this flag and disables this form while it is True.
                    glbFrmMovimentoLegalIndividual = True
                    glbNmModulo = "CAR1"
                    ' Built as "TB@" + LocNomeTabela2 + "@@"; for example, a table name of Cargo
                    ' gives "TB@Cargo@@".
                    glbItemSelect = ("TB" & "@" & LocNomeTabela2 & "@" & "@")
                    GlbcdTipoMovimentoAto = 7
                    'cdTipoEfetividade é Zero, pois não precisa, será na inserção de movimento de cargo/grupo/estrutura
                    GlbcdTipoEfetividade = 0
                    ' GlbsqMovimentoAtoL is 1 here, paired with "Criação"; the extinction handler
                    ' uses 2.
                    GlbsqMovimentoAtoL = 1
                    cmdAtoLegal.Enabled = False
                    glbDocumentoLegal.InModulo = "CS"
                    cmdAtoLegal.Enabled = True
                    ' Permissions for the button bar menu are reloaded before the modal dialog
                    ' opens.
                    supLePermissoesFuncao(Me.sbbButtonBar.Menu)

                    ' Show with 1 opens the form modally, so this handler waits until the dialog
                    ' closes.
                    GPForms.frmCadastraAtoLegal.Show(1, Nothing)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' FGP-409 - parte 1/2
    Public Sub cmdAtoLegalESocial_Click()
        ' Same checks and global setup as cmdAtoLegal_Click, but for the extinction act. It reads
        ' the *Extincao columns and sets BotaoChamador to "Extinção" and GlbsqMovimentoAtoL to 2.
        Try
            Dim DSATOLEGAL As DAORecordset

            If supCampoPreenchido(txtDsCargo) = True Then

                If Not supCreateRecordset("SELECT * " & vbCrLf &
                                 "                             FROM Cargo " & vbCrLf &
                                 "                            WHERE cdCargo = " & Val(mskCdCargo.Text) & "",
                                 0,
                                 ModComum.glbDataBaseEmpresa,
                                 glbDatabaseEmpresaODBC,
                                 TipoRecordset.Cursor_Escrita,
                                 glbPlataforma, SnpCargo) Then
                    supSMsgBox("Termine a Gravação do Cargo.", vbExclamation)
                    supVoltaCampo(txtNmCargo)
                    Exit Sub
                End If

                If SnpCargo.EOF = True Then
                    supSMsgBox("Termine a Gravação do Cargo.", vbExclamation)
                    supVoltaCampo(txtNmCargo)
                    Exit Sub
                Else
                    'Coloca-lhe as variáveis globais do Ato Legal correspondentes à Referência
                    GlbCdMatriculaAtoL = 0
                    GlbSqContratoAtoL = 0
                    If Val(mskCdCargo.Text) > 0 Then

                        GlbCdMatriculaAtoL = 1
                        glbChaveAtoL = mskCdCargo.Text
                        'cdTipoMovimentoAto é CARGO: 7
                        GlbcdTipoMovimentoAto = 7
                    Else
                        Exit Sub
                    End If

                    ' The extinction columns are aliased to the same names as the creation query,
                    ' so the same field reads fill glbDocumentoLegal.
                    If supCreateRecordset("SELECT " & vbCrLf &
                           "                        COALESCE(cdTipoDocumentoLegalExtincao, 0) AS cdTipoDocumentoLegal" & vbCrLf &
                           "                        ,COALESCE(dtAnoDocumentoLegalExtincao, 0) AS dtAnoDocumentoLegal" & vbCrLf &
                           "                        ,COALESCE(nrDocumentoLegalExtincao, ' ')  AS nrDocumentoLegal" & vbCrLf &
                           "                        ,COALESCE(sqMovimentoAtoExtincao, 0)      AS sqMovimentoAto " & vbCrLf &
                           "                      FROM  Cargo " & vbCrLf &
                           "                      WHERE cdCargo = " & Val(mskCdCargo.Text) & "",
                      0,
                      ModComum.glbDataBaseEmpresa,
                      glbDatabaseEmpresaODBC,
                      TipoRecordset.Cursor_Escrita,
                      glbPlataforma,
                      DSATOLEGAL) <> 0 Then
                        'Determina se existe ultimo ato legal para selecionar
                        If Not DSATOLEGAL.EOF Then
                            'Se existir planilhas TB carregar como o ultimo ato selecionado 
                            glbDocumentoLegal.cdTipoDocumentoLegal = DSATOLEGAL("cdTipoDocumentoLegal").Value
                            glbDocumentoLegal.dtAnoDocumentoLegal = DSATOLEGAL("dtAnoDocumentoLegal").Value
                            glbDocumentoLegal.nrDocumentoLegal = DSATOLEGAL("nrDocumentoLegal").Value
                            glbDocumentoLegal.sqMovimentoAto = DSATOLEGAL("sqMovimentoAto").Value
                        Else
                            glbDocumentoLegal.cdTipoDocumentoLegal = DSATOLEGAL("cdTipoDocumentoLegal").Value
                            glbDocumentoLegal.dtAnoDocumentoLegal = DSATOLEGAL("dtAnoDocumentoLegal").Value
                            glbDocumentoLegal.nrDocumentoLegal = DSATOLEGAL("nrDocumentoLegal").Value
                            glbDocumentoLegal.sqMovimentoAto = DSATOLEGAL("sqMovimentoAto").Value
                        End If
                        DSATOLEGAL.Close()
                    Else
                        'Nova referência 
                        glbDocumentoLegal.cdTipoDocumentoLegal = 0
                        glbDocumentoLegal.dtAnoDocumentoLegal = 0
                        glbDocumentoLegal.nrDocumentoLegal = ""
                        glbDocumentoLegal.sqMovimentoAto = 0
                    End If
                    'Frm Chamador
                    glbDocumentoLegal.frmChamador = Me.Form.Name
                    glbDocumentoLegal.BotaoChamador = "Extinção"
                    glbFrmMovimentoLegalIndividual = True
                    glbNmModulo = "CAR1"
                    glbItemSelect = ("TB" & "@" & LocNomeTabela2 & "@" & "@")
                    GlbcdTipoMovimentoAto = 7
                    'cdTipoEfetividade é Zero, pois não precisa, será na inserção de movimento de cargo/grupo/estrutura
                    GlbcdTipoEfetividade = 0
                    GlbsqMovimentoAtoL = 2
                    cmdAtoLegalESocial.Enabled = False
                    glbDocumentoLegal.InModulo = "CS"
                    cmdAtoLegalESocial.Enabled = True
                    supLePermissoesFuncao(Me.sbbButtonBar.Menu)

                    GPForms.frmCadastraAtoLegal.Show(1, Nothing)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the form becomes active. While a legal-act dialog opened from here has the flag
    ''' set, the form is disabled so it cannot be edited behind the dialog.
    ''' </summary>
    Public Sub Form_Activate()
        ' Any error in this check is ignored, and activation continues.
        On Error Resume Next

        If (glbFrmMovimentoLegalIndividual = True) Then
            Me.Form.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Closes the print area and returns to the tabs. Both visibility values are flipped rather
    ''' than set, so the result depends on their current state. Focus then depends on whether a
    ''' position is loaded.
    ''' </summary>
    Public Sub cmdCancela_Click()
        Try

            sbbButtonBar.Buttons("Imprime").Enabled = True
            fraImpressao.Visible = Not (fraImpressao.Visible)
            picTabs.Visible = Not picTabs.Visible

            ' An enabled code field means no position is loaded, because the navigation handler
            ' disables it after loading one.
            If mskCdCargo.Enabled = True Then
                supVoltaCampo(mskCdCargo)
            Else
                ' Delete is enabled only when lochabilitaexclui is True and supPermiteExclusao
                ' also allows it. Save depends only on supPermiteGravacao.
                sbbButtonBar.Buttons("Exclui").Enabled = If(lochabilitaexclui = True, supPermiteExclusao(Me.Form, False, False), False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                supVoltaCampo(txtNmCargo)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the position with the largest code below the current one. For example, with codes 3, 5
    ''' and 9 and 9 on screen, the subquery returns 5. With 3 on screen, MAX is NULL, IN (NULL)
    ''' matches nothing, and the EOF branch runs. A blank field counts as 0.
    ''' </summary>
    Public Sub cmdCargoAnterior_Click()
        Try

            'Mensagem de espera
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * " & vbCrLf &
                             "                            FROM Cargo " & vbCrLf &
                             "                           WHERE cdCargo IN " & vbCrLf &
                             "                                            (" & vbCrLf &
                             "                                                SELECT MAX(cdCargo) " & vbCrLf &
                             "                                                  FROM Cargo " & vbCrLf &
                             "                                                 WHERE cdCargo < " & Val(mskCdCargo.Text) & vbCrLf &
                             "                                            )",
                             0,
                             ModComum.glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC,
                             TipoRecordset.Cursor_Escrita,
                             glbPlataforma, SnpCargo) Then

                Exit Sub
            End If

            ' No earlier position: the code field is unlocked and focused so a code can be typed.
            If SnpCargo.EOF = True Then
                mskCdCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If
            ' TestaCargoLido runs with SnpCargo positioned on the previous row.
            TestaCargoLido()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            ' The code field is locked once a position is loaded. cmdCancela relies on this state
            ' to decide where focus goes.
            mskCdCargo.Enabled = False
            cmdAtoLegal.Enabled = True
            supVoltaCampo(txtNmCargo)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shared lookup for the position code and the promotion position. Sender decides which field
    ''' receives the chosen value from glbItemSelect. An empty glbItemSelect means the lookup was
    ''' cancelled.
    ''' </summary>
    Private Sub cmdConsultaCargo_Click(ByRef Sender As Object)
        Try

            Dim snp_consulta_cargo As DAORecordset

            'Mensagem de espera
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Testa se arquivo possui dados para serem consultados
            If Not supCreateRecordset("SELECT * " & vbCrLf &
                             "                            FROM Cargo",
                             0,
                             ModComum.glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC,
                             TipoRecordset.Cursor_Escrita,
                             glbPlataforma, snp_consulta_cargo) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If snp_consulta_cargo.EOF Then
                supSMsgBox("Não há dados a serem consultados.", vbExclamation)
                supVoltaCampo(mskCdCargo)
                snp_consulta_cargo.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            Call ConsultaTabela("Cargo", "")

            If glbItemSelect <> "" Then
                ' This is a reference comparison, so only the mskCdCargo control itself takes the
                ' first branch.
                If Sender Is mskCdCargo Then
                    mskCdCargo.Text = glbItemSelect
                    Leitura()
                    supVoltaCampo(txtNmCargo)
                Else
                    ' The promotion detail fields stay disabled until the chosen promotion
                    ' position passes both checks below.
                    mskcdSequenciaFaixa.Enabled = False
                    mskNroMeses.Enabled = False
                    mskcdEstruturaSalarial.Enabled = False
                    mskcdGrupoFaixaSalarial.Enabled = False
                    mskcdCargoPromocao.Text = glbItemSelect

                    ' The codes are compared as text; for example, choosing 12 while 12 is on
                    ' screen is rejected.
                    If mskcdCargoPromocao.Text = mskCdCargo.Text Then
                        supSMsgBox("Cargo para Promoção igual ao Cargo Atual.", vbExclamation)
                        supVoltaCampo(mskcdCargoPromocao)
                    Else
                        ' As its message states, the next check rejects a promotion position whose
                        ' own promotion is the current position. For example, current 10 choosing
                        ' 20, where 20 promotes to 10. CShort throws if the code field is blank or
                        ' above 32767, and that case goes to the Catch.
                        LeituraCargoPromocao()
                        If locCargoPromocao = CShort(mskCdCargo.Text) Then
                            supSMsgBox("Cargo de Promoção promove para o cargo atual.", vbExclamation)
                            supVoltaCampo(mskcdCargoPromocao)
                        Else
                            mskcdSequenciaFaixa.Enabled = True
                            mskNroMeses.Enabled = True
                            mskcdEstruturaSalarial.Enabled = True
                            mskcdGrupoFaixaSalarial.Enabled = True

                            supVoltaCampo(mskcdEstruturaSalarial)
                        End If
                    End If

                End If
            Else
                ' On cancel, focus returns to whichever field started the lookup.
                If Sender Is mskCdCargo Then
                    supVoltaCampo(mskCdCargo)
                Else
                    supVoltaCampo(mskcdCargoPromocao)
                End If
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the globals read by supConsultaTabela (title, table, columns, headings, return column,
    ''' empty SQL) and reads the chosen cdCargoGrupo back from glbItemSelect. If a code is chosen,
    ''' its description is fetched and focus moves to the CBO group field.
    ''' </summary>
    Public Sub mskcdCargoGrupo_ButtonClick()
        Try
            'Mensagem de espera
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Grupo de Cargo"
            glbNomeTabela = "CargoGrupo"
            glbCampo = "[cdCargoGrupo] [DsCargoGrupo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdCargoGrupo"
            glbSQL = ""
            glbNomeDatabase = ""
            ' Cargo groups are looked up through the company database connection.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdCargoGrupo.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdCargoGrupo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdCargoGrupo.Text = "" Then
                supVoltaCampo(mskcdCargoGrupo)
            Else
                mskcdCargoGrupo.Description = ProcuraCargoGrupo(mskcdCargoGrupo.Text)
                supVoltaCampo(mskCdGrupoCboCargo)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists only the CBO codes of the group typed in mskCdGrupoCboCargo, so the handler does
    ''' nothing until that group is filled. This lookup uses glbDataBaseODBC rather than the company
    ''' connection.
    ''' </summary>
    Public Sub mskCdCboCargo_ButtonClick()
        Try

            If supCampoPreenchido(mskCdGrupoCboCargo) = False Then
                Exit Sub
            End If
            'Mensagem de espera
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Código do CBO"
            glbNomeTabela = "CboCargo"
            glbCampo = "[CdCboCargo] [DsCboCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdCboCargo"
            ' The group code is placed into the SQL as a number through Val, so a non-numeric
            ' group becomes 0.
            glbSQL = "SELECT * " & vbCrLf &
                            "                         FROM CboCargo " & vbCrLf &
                            "                        WHERE CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & " " & vbCrLf &
                            "                        ORDER BY cdCboCargo"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdCboCargo.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdCboCargo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdCboCargo.Text = "" Then
                supVoltaCampo(mskCdCboCargo)
            Else
                ' The description needs both the group and the chosen code, because CBO codes are
                ' filtered by group.
                mskCdCboCargo.Description = ProcuraCboCargo(mskCdGrupoCboCargo.Text, mskCdCboCargo.Text)

                ' A simulated Tab moves focus to the next control after the code is filled in.
                modRotinas.SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup against CboCargo94, but here the group is a text column: its value is quoted,
    ''' and any single quote is doubled. For example, A'B becomes 'A''B'. No group check or
    ''' description lookup is done; focus stays on the CBO field.
    ''' </summary>
    Public Sub mskCdCboCargo94_ButtonClick()
        Try
            'Mensagem de espera
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Código do CBO"
            glbNomeTabela = "CboCargo94"
            glbCampo = "[CdCboCargo] [DsCboCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdCboCargo"
            glbSQL = "SELECT * " & vbCrLf &
                            "                         FROM CboCargo94 " & vbCrLf &
                            "                        WHERE CdGrupoCboCargo = '" & Replace(txtCdGrupoCboCargo94.Text, "'", "''") & "' " & vbCrLf &
                            "                        ORDER BY cdCboCargo"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdCboCargo94.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdCboCargo94)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdCboCargo94.Text = "" Then
                supVoltaCampo(mskCdCboCargo94)
            Else
                supVoltaCampo(mskCdCboCargo94)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses a salary structure for the promotion position and accepts it only if
    ''' CargoSalarioFaixa has a row pairing the two. For example, promotion position 20 with
    ''' structure 3 needs a row with cdCargo 20 and cdEstruturaSalarial 3. The promotion code comes
    ''' from mskcdCargoPromocao, not the current position.
    ''' </summary>
    Public Sub mskcdEstruturaSalarial_ButtonClick()
        Try

            Dim snp As DAORecordset
            ConsultaTabela("SalarioEstrutura", "")

            If glbItemSelect <> "" Then
                mskcdEstruturaSalarial.Text = glbItemSelect
                If Not supCreateRecordset("SELECT * " & vbCrLf &
                             "                                 FROM CargoSalarioFaixa " & vbCrLf &
                             "                                WHERE cdCargo             = " & Val(mskcdCargoPromocao.Text) & " " & vbCrLf &
                             "                                  AND cdEstruturaSalarial = " & Val(mskcdEstruturaSalarial.Text),
                             0,
                             ModComum.glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC,
                             TipoRecordset.Cursor_Escrita,
                             glbPlataforma, snp) Then
                    Exit Sub
                End If
                ' No matching band row: the structure is rejected, and focus stays on it for
                ' another choice.
                If snp.EOF Then
                    supSMsgBox("Estrutura Salarial Inválida para este Cargo de Promoção.", vbExclamation)
                    supVoltaCampo(mskcdEstruturaSalarial)
                    snp.Close()
                    Exit Sub
                Else
                    snp.Close()
                    ' The description is read from SalarioEstrutura by cdEstruturaSalarial, and
                    ' focus then moves to the band sequence field.
                    mskcdEstruturaSalarial.Description = BuscaDescricao("SalarioEstrutura", mskcdEstruturaSalarial.Text, "cdEstruturaSalarial", "dsEstruturaSalarial", "")
                    supVoltaCampo(mskcdSequenciaFaixa)
                End If
            Else
                ' Cancelled lookup: focus returns to the structure field and the cursor is reset.
                supVoltaCampo(mskcdEstruturaSalarial)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
