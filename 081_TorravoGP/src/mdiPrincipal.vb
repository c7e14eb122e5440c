' Main MDI window of the personnel application. On load it sizes itself to the screen and sets the
' caption and company name based on the executable's name. It then shows the reference month in
' the status bar and checks access to menuEspE48 before creating any missing ES48 tables. Each
' menu handler reads function permissions, logs the access and opens one frm48 form. State is
' shared through globals such as the glbPlataforma connections, glbDtRef and
' glbHabiltaConsultaDemAtivos. Unload closes the connections and releases the global objects.
Imports SULibrary
Imports VBLibrary

Friend Class mdiPrincipal

    ''' <summary>
    ''' Set True only at the end of a successful MDIForm_Load and cleared on the next Activate, so
    ''' it marks the first activation after a load.
    ''' </summary>
    Private glfPrimeiraVez As Boolean

    Private Sub Cria_48_Parametro()

    End Sub

    Private Sub Cria_48_Periodo()


    End Sub

    Private Sub Cria_48_Quadrimestre()

    End Sub

    ''' <summary>
    ''' Each table is created only when AuditaBaseDados reports it absent for the "GP" area, so
    ''' repeated loads leave existing tables and data alone. The Boolean results of
    ''' supCreateRecordset are not acted on, so a failed statement does not stop the remaining
    ''' tables from being attempted.
    ''' </summary>
    Private Sub CriaTabelas48()

        ' ES48_Parametro gets no primary key, so several validity ranges can be stored as separate
        ' rows.
        If Not AuditaBaseDados("GP", "ES48_Parametro", "", "", 0) Then
            If Not supCreateRecordset("CREATE TABLE ES48_Parametro (" & _
                                      "dtInicioValidade DATE," & _
                                      "dtFimValidade DATE," & _
                                      "cdGrupoFaltaAfast LONG," & _
                                      "dtGravacao DATE" & _
                                      ")", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_ODBC, glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados("GP", "ES48_ParametroParcela", "", "", 0) Then
            If Not supCreateRecordset("CREATE TABLE ES48_ParametroParcela (" & _
                                      "cdParcela LONG NOT NULL," & _
                                      "cdVerba LONG," & _
                                      "dsParcela VARCHAR(20)," & _
                                      "dtGravacao DATE" & _
                                      ")", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_ODBC, glbPlataforma) Then
            End If
            ' The key is added only inside the same If as the CREATE, so it is applied just once,
            ' when the table is new; cdParcela is NOT NULL so it can serve as the key.
            If Not supCreateRecordset("ALTER TABLE ES48_ParametroParcela WITH NOCHECK ADD" & _
                                      " CONSTRAINT PK_ES48_ParametroParcela PRIMARY KEY CLUSTERED" & _
                                      "(cdParcela)" & _
                                      " ON [PRIMARY]", 512, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_ODBC, glbPlataforma) Then
            End If

        End If


        If Not AuditaBaseDados("GP", "ES48_Periodo", "", "", 0) Then
            If Not supCreateRecordset("CREATE TABLE ES48_Periodo (" & _
                                      "cdMatricula LONG NOT NULL," & _
                                      "sqContrato LONG NOT NULL," & _
                                      "nrAno INTEGER NOT NULL," & _
                                      "dtNascimento DATE," & _
                                      "dtAdmissao DATE," & _
                                      "dtInicioPeriodo DATE," & _
                                      "dtFimPeriodo DATE," & _
                                      "dtGravacao DATE" & _
                                      ")", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_ODBC, glbPlataforma) Then
            End If
            ' The key allows one period row per matricula, contract sequence and year; for
            ' example, two rows for the same employee and contract in the same year would clash,
            ' while a second contract sequence would not.
            If Not supCreateRecordset("ALTER TABLE ES48_Periodo WITH NOCHECK ADD" & _
                                      " CONSTRAINT PK_ES48_Periodo PRIMARY KEY CLUSTERED" & _
                                      "(cdMatricula, sqContrato, nrAno)" & _
                                      " ON [PRIMARY]", 512, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_ODBC, glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados("GP", "ES48_PeriodoQuadrimestre", "", "", 0) Then
            If Not supCreateRecordset("CREATE TABLE ES48_PeriodoQuadrimestre (" & _
                                      "cdMatricula LONG NOT NULL," & _
                                      "sqContrato LONG NOT NULL," & _
                                      "nrAno INTEGER NOT NULL," & _
                                      "cdQuadrimestre INTEGER NOT NULL," & _
                                      "dtInicioQuadrimestre DATE," & _
                                      "dtFimQuadrimestre DATE," & _
                                      "dtPagamento DATE," & _
                                      "cdParcela INTEGER," & _
                                      "cdVerba LONG," & _
                                      "nrAusencia LONG," & _
                                      "dtGravacao DATE" & _
                                      ")", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_ODBC, glbPlataforma) Then
            End If
            ' Extends the period key with cdQuadrimestre, so each yearly period can hold one row
            ' per quadrimestre code.
            If Not supCreateRecordset("ALTER TABLE ES48_PeriodoQuadrimestre WITH NOCHECK ADD" & _
                                      " CONSTRAINT PK_ES48_PeriodoQuadrimestre PRIMARY KEY CLUSTERED" & _
                                      "(cdMatricula, sqContrato, nrAno, cdQuadrimestre)" & _
                                      " ON [PRIMARY]", 512, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_ODBC, glbPlataforma) Then
            End If
        End If


    End Sub

    Private Sub MDIForm_Activate()
        Try
            ' Activate fires on every focus return, but the flag limits this branch to the first
            ' activation after MDIForm_Load sets it.
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
            End If

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub

        End Try
    End Sub

    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try
            ' The value from supMDIFormQueryUnload becomes Cancel; under the VB6 QueryUnload
            ' convention a nonzero value keeps the form open.
            Cancel = supMDIFormQueryUnload()
        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try

    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        'DETECTA O FINAL DO APLICATIVO

        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.Close()
            glbDatabase.Close()
        Else
            glbDatabaseEmpresaODBC.Close()
            glbDataBaseODBC.Close()
        End If

        ' The global helpers are released only after the connections are closed.
        glbHierarquiaMenus = Nothing
        glbGenericas = Nothing
        glbProtecaoTela = Nothing

    End Sub

    ''' <summary>
    ''' Each menu handler follows the same order: read the permissions for its menu item, log the
    ''' access, then show its form; any error goes to supTrataErro with the current Err.
    ''' </summary>
    Private Sub menuEspE48_Click() Handles menuEspE48.Click

        Try

            supLePermissoesFuncao(menuEspE48)
            supLog(menuEspE48, "")
            My.Forms.frm48Movimento.Show(0, Nothing)

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub

        End Try
    End Sub

    Private Sub menuEspE48a_Click() Handles menuEspE48a.Click

        Try

            supLePermissoesFuncao(menuEspE48a)
            supLog(menuEspE48a, "")
            My.Forms.frm48Parametrizacao.Show(0, Nothing)

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub

        End Try
    End Sub


    Private Sub menuEspE48c_Click() Handles menuEspE48c.Click

        Try

            supLePermissoesFuncao(menuEspE48c)
            supLog(menuEspE48c, "")
            My.Forms.frm48Periodos.Show(0, Nothing)

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub

        End Try
    End Sub

    Private Sub menuEspE48d_Click() Handles menuEspE48d.Click

        Try

            supLePermissoesFuncao(menuEspE48d)
            supLog(menuEspE48d, "")
            My.Forms.frm48Relatorio.Show(0, Nothing)

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub

        End Try
    End Sub

    Private Sub mnusobresobre_E46_Click() Handles mnusobresobre_E46.Click

        ' Authorization is checked before permissions are read and before the about dialog object
        ' is used, so a refused user gets no log entry.
        If Not supVerificaAutorizacao(mnusobresobre_E46, "") Then
            Exit Sub

        End If

        supLePermissoesFuncao(mnusobresobre_E46)

        If Not supVerificaAutorizacao(mnusobresobre_E46, "") Then
            Exit Sub

        End If

        supLePermissoesFuncao(mnusobresobre_E46)

        ' The object is created outside the Try, and on error the translated message is shown with
        ' a stop icon instead of going to supTrataErro.
        Dim cSobre As clsSobre : cSobre = New clsSobre

        Try

            supLog(mnusobresobre_E46, "")

            cSobre.MostraJanelaSobre()

            cSobre = Nothing

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONSTOP)

        End Try
    End Sub

    Private Sub mnuSupVisualiza_E46_Click() Handles mnuSupVisualiza_E46.Click
        Dim cImpressao As clsImpressao
        cImpressao = New clsImpressao

        Try
            ' The authorization check is inside the Try, but the clsImpressao instance already
            ' exists before it.
            If Not supVerificaAutorizacao(mnuSupVisualiza_E46, "") Then
                Exit Sub

            End If

            supLog(mnuSupVisualiza_E46, "")

            cImpressao.ApresentaVisualizacaoRelatorio()
            cImpressao = Nothing

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONSTOP)

        End Try


    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            ' Only the "Saída" event is handled and routed to cmdSaida_Click; any other event name
            ' is ignored.
            Select Case parEvento

                Case "Saída"
                    cmdSaida_Click()

                Case Else

            End Select

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONSTOP)

        End Try
    End Sub

    Private Sub cmdSaida_Click()
        'Tratamento de erros

        Try

            ' Unloading the MDI form triggers MDIForm_QueryUnload and then MDIForm_Unload, which
            ' closes the database connections.
            VB6Methods.Unload6(Me)

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub

        End Try
    End Sub

    Private Sub cmdSobre_Click()

    End Sub

    Private Sub MDIForm_Load()
        Try

            ' The hourglass is restored after the caption, company and status bar setup; if an
            ' exception occurs before that point, the pointer stays as an hourglass.
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            MyBase.Top = 0
            MyBase.Left = 0
            MyBase.Width = VB6Methods.Screen6.Width


            supFormHeight(Me, 160 + VB6Methods.Screen6.Height)
            glbnmSistema = "GPcetil - Gestão de Pessoal"

            ' The comparison is case-insensitive, so an executable named "gp" also takes this
            ' branch. Only in the other branch are the caption restored from glbCaption, the
            ' company read from "Empresa" and glbDtRef loaded.
            If UCase(VB6Methods.App6.EXEName) = "GP" Then
                ' Salva caption original
                glbCaption = MyBase.Caption

                glbNomeEmpresa = LeNomeEmpresa("Parametros")

            Else
                MyBase.Caption = glbCaption

                glbNomeEmpresa = LeNomeEmpresa("Empresa")

                glbDtRef = LeDataReferencia()

            End If

            glbHabiltaConsultaDemAtivos = False
            ' The panels start in the admitted-only state, matching glbHabiltaConsultaDemAtivos =
            ' False.
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False

            ' Formata data de referência
            stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' The table creation below and the first-activation flag depend on the user being
            ' authorized for menuEspE48; without that authorization, load ends here with the
            ' window already prepared.
            If Not supVerificaAutorizacao(menuEspE48, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuEspE48)

            supLog(menuEspE48, "")

            glfPrimeiraVez = True

            ' Runs last, after permissions and logging, so the ES48 tables exist before any frm48
            ' form is opened from the menus.
            CriaTabelas48()

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub

        End Try
    End Sub

    Private Sub mnusaida_E46_Click() Handles mnusaida_E46.Click
        ' Same unload as cmdSaida_Click, but without an error handler around it.
        VB6Methods.Unload6(Me)
    End Sub

    Private Sub mnusobreajuda_E46_Click() Handles mnusobreajuda_E46.Click
        Dim lngRetorno As Integer

        supLePermissoesFuncao(mnusobreajuda_E46)

        ' The WinHelp return value is stored in glbErro, where other code can inspect it.
        lngRetorno = WinHelp(Me.hWnd, VB6Methods.App6.HelpFile, 3, 0)
        glbErro = lngRetorno

    End Sub

    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        Try

            Select Case parPanelName

                Case "Admitidos", "Demitidos"
                    ' Clicking either panel flips the global flag and then shows exactly one of
                    ' the two panels. For example, False becomes True, which hides "Admitidos" and
                    ' shows "Demitidos"; a second click restores the original state.
                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos

                Case Else

            End Select

        Catch exc As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try

    End Sub

End Class
