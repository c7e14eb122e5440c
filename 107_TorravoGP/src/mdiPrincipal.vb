' Runs the main MDI window of the personnel application. On load it sizes the form to the screen,
' sets the captions and status-bar panels, then creates the Sicap tables and seeds the
' marital-status table through CriaTabelas and CarregaTabelas. The menu handlers mostly follow one
' sequence: read the function's permissions, write a log entry, then open a child form or a
' library window; some first call supVerificaAutorizacao and leave if it refuses. Every SQL
' statement here is built in the shared glbSQL string and run by supCreateRecordset against
' glbDataBaseEmpresa, with glbPlataforma choosing the DDL dialect. Closing goes through
' QueryUnload and then Unload, which releases the shared database objects and the menu hierarchy.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm
    
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
    
    ''' <summary>
    ''' Seeds SicapEstadoCivil with six fixed code/description rows, for codes 0 to 5. Divorciado
    ''' gets 5 and Separado gets 4, inserted in that order. The results are not checked.
    ''' cdEstadoCivil is the table's primary key, so on a later load these inserts meet rows that
    ''' already exist. It is reached only from the end of CriaTabelas, which runs under On Error
    ''' Resume Next.
    ''' </summary>
    Private Sub CarregaTabelas()
        
        ' Each insert overwrites the shared glbSQL in two steps and runs it at once, so the order
        ' of the steps matters but no statement depends on another.
        glbSQL = " INSERT INTO SicapEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (0,'Solteiro')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma)
        
        glbSQL = " INSERT INTO SicapEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (1,'Casado')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma)
        
        glbSQL = " INSERT INTO SicapEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (2,'Viúvo')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma)
        
        glbSQL = " INSERT INTO SicapEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (3,'União estável')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma)
        
        glbSQL = " INSERT INTO SicapEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (5,'Divorciado')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma)
        
        glbSQL = " INSERT INTO SicapEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (4,'Separado')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma)
        
    End Sub
    
    Private Sub MenuTpPrev_Click()
        
    End Sub
    
    Private Sub MenuCECAMMACA_Click()
        
    End Sub
    
    ''' <summary>
    ''' Returns supMDIFormQueryUnload's answer as Cancel; a nonzero value keeps the MDI form open
    ''' and stops the Unload below from running.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        
        On Error GoTo trata
        
        Cancel = supMDIFormQueryUnload()
        
        On Error GoTo 0
        Exit Sub
        
trata: 
        ' Errors go to supTrataErro, and Cancel keeps whatever it held before the failing call.
        supTrataErro(Err, vbNullString)
        
    End Sub
    
    
    ''' <summary>
    ''' Opens the frmSicapGera child modelessly. It reads permissions and logs first, with no
    ''' authorization check, like the other Esp menu handlers below.
    ''' </summary>
    Private Sub menuEsp4_CAP_Click() Handles menuEsp4_CAP.Click
        
        supLePermissoesFuncao(Me.menuEsp4_CAP)
        
        supLog(Me.menuEsp4_CAP, "")
        
        frmSicapGera.Show(0, Nothing)
        
    End Sub
    
    Private Sub MnuEsp02_CAP_Click() Handles MnuEsp02_CAP.Click
        
        supLePermissoesFuncao(Me.MnuEsp02_CAP)
        supLog(Me.MnuEsp02_CAP, "")
        frmSicapOrgaoLotacao.Show(0, Nothing)
        
    End Sub
    
    Private Sub mnuEsp04_CAP_Click() Handles mnuEsp04_CAP.Click
        
        supLePermissoesFuncao(Me.mnuEsp04_CAP)
        supLog(Me.mnuEsp04_CAP, "")
        frmSicapVerbas.Show(0, Nothing)
        
    End Sub
    
    Private Sub MnuEsp33_CAP_Click() Handles MnuEsp33_CAP.Click
        
        supLePermissoesFuncao(Me.MnuEsp33_CAP)
        
        supLog(Me.MnuEsp33_CAP, "")
        
        frmSicapCategFunc.Show(0, Nothing)
        
    End Sub
    
    
    Private Sub mnuEsp13_CAP_Click() Handles mnuEsp13_CAP.Click
        
        supLePermissoesFuncao(Me.mnuEsp13_CAP)
        
        supLog(Me.mnuEsp13_CAP, "")
        
        frmSicapEstadoCivil.Show(0, Nothing)
        
    End Sub
    
    ''' <summary>
    ''' The event window comes from the library's clsEventos. It runs only after
    ''' supVerificaAutorizacao accepts the menu item; a refusal leaves silently.
    ''' </summary>
    Private Sub mnuEventos_CAP_Click() Handles mnuEventos_CAP.Click
        
        Dim objEvent As SULibrary.clsEventos
        
        ' The object is created before the error handler is installed, so a failure in the
        ' constructor is not caught here.
        objEvent = New clsEventos
        
        On Error GoTo trata
        
        If supVerificaAutorizacao(Me.mnuEventos_CAP, "") = False Then
            Exit Sub
        End If
        
        supLePermissoesFuncao(Me.mnuEventos_CAP)
        
        supLog(Me.mnuEventos_CAP, "")
        
        If objEvent.MostraJanela() = False Then
            Exit Sub
        End If
        
        objEvent = Nothing
        Exit Sub

trata: 
        ' Any error is shown as a translated message box with style 16, not passed to supTrataErro
        ' as in the form's lifecycle handlers.
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        
    End Sub
    
    ''' <summary>
    ''' Button-bar events arrive as strings. Only "Saida" is acted on, by reusing the exit handler;
    ''' any other name falls through and is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        
        On Error GoTo trata
        
        Select Case parEvento
            Case "Saida"
                Call cmdSaida_Click()
            Case Else
        End Select
        
        On Error GoTo 0
        Exit Sub
        
trata: 
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        
    End Sub
    
    ''' <summary>
    ''' Runs the report preview through clsImpressao after its own authorization check and log
    ''' entry. When it is reached from mnuSupVisualiza_CAP_Click, those two steps run a second time
    ''' for the same menu item.
    ''' </summary>
    Private Sub cmdVisualiza_Click()
        
        Dim objPrint As clsImpressao
        
        objPrint = New clsImpressao
        
        On Error GoTo trata
        
        If supVerificaAutorizacao(Me.mnuSupVisualiza_CAP, "") = False Then
            Exit Sub
        End If
        
        supLog(Me.mnuSupVisualiza_CAP, "")
        
        objPrint.ApresentaVisualizacaoRelatorio()
        objPrint = Nothing
        
        Exit Sub

trata: 
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        
    End Sub
    
    
    ''' <summary>
    ''' Unloads the MDI form through the VB6 compatibility helper. That fires QueryUnload, which may
    ''' cancel, and then MDIForm_Unload.
    ''' </summary>
    Private Sub cmdSaida_Click()
        
        On Error GoTo trata
        
        VBLibrary.VB6Methods.Unload6(Me)
        On Error GoTo 0
        Exit Sub
        
trata: 
        supTrataErro(Err, vbNullString)
        
    End Sub
    ''' <summary>
    ''' Creates the Sicap tables and their primary keys on every load, then seeds marital statuses.
    ''' On Error Resume Next makes a failing statement, such as creating a table that already
    ''' exists, move on to the next one. For glbPlataforma 2 the DDL uses SMALLINT/VARCHAR with NOT
    ''' NULL key columns and clustered key constraints. For 1 it uses INTEGER/TEXT with CREATE INDEX
    ''' ... WITH PRIMARY. Any other value uses INTEGER/TEXT with plain ALTER TABLE ADD PRIMARY KEY.
    ''' </summary>
    Private Sub CriaTabelas()
        On Error Resume Next

        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE SicapInstalacao2 ("
            glbSQL = glbSQL & "inQuebraLotacao SMALLINT,"
            glbSQL = glbSQL & "inCompostoCodigo SMALLINT,"
            glbSQL = glbSQL & "inCompostoDescricao SMALLINT,"
            glbSQL = glbSQL & "inCompostoAbreviado SMALLINT,"
            glbSQL = glbSQL & "inComMascara SMALLINT,"
            glbSQL = glbSQL & "cdPrefixoMatricula SMALLINT,"
            glbSQL = glbSQL & "nmDiretorio VARCHAR (50))"
        Else
            glbSQL = "CREATE TABLE SicapInstalacao2 ("
            glbSQL = glbSQL & "inQuebraLotacao INTEGER,"
            glbSQL = glbSQL & "inCompostoCodigo INTEGER,"
            glbSQL = glbSQL & "inCompostoDescricao INTEGER,"
            glbSQL = glbSQL & "inCompostoAbreviado INTEGER,"
            glbSQL = glbSQL & "inComMascara INTEGER,"
            glbSQL = glbSQL & "cdPrefixoMatricula INTEGER,"
            glbSQL = glbSQL & "nmDiretorio TEXT(50))"
        End If

        ' The empty True branch means a False result is simply skipped. On success, platform 1
        ' refreshes the DAO TableDefs collection so the new table appears in it.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        
        ' SicapOrgaoLotacao is keyed by cdLotacao alone, so each lotação maps to at most one órgão
        ' once the key exists.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE SicapOrgaoLotacao ("
            glbSQL = glbSQL & "cdLotacao VARCHAR (50) NOT NULL,"
            glbSQL = glbSQL & "cdOrgao VARCHAR (50))"
        Else
            glbSQL = "CREATE TABLE SicapOrgaoLotacao ("
            glbSQL = glbSQL & "cdLotacao TEXT(50),"
            glbSQL = glbSQL & "cdOrgao TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If
        
        ' The key is added in a separate statement after the table, so it depends on the CREATE
        ' above having succeeded or the table already existing. Key statements pass 640 (128 +
        ' 512) as the second argument, where table creation passes 128.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SicapOrgaoLotacao"
            glbSQL = glbSQL & "(cdLotacao) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SicapOrgaoLotacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_SicapOrgaoLotacao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdLotacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SicapOrgaoLotacao ADD PRIMARY KEY (cdLotacao)"
            
        End If
        If Not supCreateRecordset(glbSQL, 128 + 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
                        
        ' cdEstadoCivil becomes the primary key below, so the fixed codes 0 to 5 inserted by
        ' CarregaTabelas must stay unique.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE SicapEstadoCivil ("
            glbSQL = glbSQL & "cdEstadoCivil SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsEstadoCivil VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE SicapEstadoCivil ("
            glbSQL = glbSQL & "cdEstadoCivil INTEGER,"
            glbSQL = glbSQL & "dsEstadoCivil TEXT(50))"
        End If
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SicapEstadoCivil"
            glbSQL = glbSQL & "(cdEstadoCivil) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SicapEstadoCivil WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_SicapEstadoCivil PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEstadoCivil)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SicapEstadoCivil ADD PRIMARY KEY (cdEstadoCivil)"
            
        End If
        If Not supCreateRecordset(glbSQL, 128 + 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        
        ' SicapEstadoCivilTC pairs a local marital-status code with a second code. The composite
        ' key allows one local code to appear with several different TC codes, but never the same
        ' pair twice.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE SicapEstadoCivilTC ("
            glbSQL = glbSQL & "cdEstadoCivil SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdEstadoCivilTC SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SicapEstadoCivilTC ("
            glbSQL = glbSQL & "cdEstadoCivil INTEGER,"
            glbSQL = glbSQL & "cdEstadoCivilTC INTEGER)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SicapEstadoCivilTC"
            glbSQL = glbSQL & "(cdEstadoCivil,cdEstadoCivilTC) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SicapEstadoCivilTC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_SicapEstadoCivilTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEstadoCivil,cdEstadoCivilTC)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SicapEstadoCivilTC ADD PRIMARY KEY (cdEstadoCivil,cdEstadoCivilTC)"
            
        End If
        If Not supCreateRecordset(glbSQL, 128 + 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        
        ' SicapVerbas is keyed by the pair (cdTipo, cdVerba). inOperacao and inValor are
        ' one-character flags on every platform.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE SicapVerbas ("
            glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inOperacao VARCHAR (1),"
            glbSQL = glbSQL & "inValor VARCHAR (1))"
        Else
            glbSQL = "CREATE TABLE SicapVerbas ("
            glbSQL = glbSQL & "cdTipo INTEGER,"
            glbSQL = glbSQL & "cdVerba INTEGER,"
            glbSQL = glbSQL & "inOperacao  TEXT(1),"
            glbSQL = glbSQL & "inValor  TEXT(1))"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SicapVerbas"
            glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SicapVerbas WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_SicapVerbas PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipo, cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SicapVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
            
        End If
        If Not supCreateRecordset(glbSQL, 128 + 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        
        ' SicapCadastro has a composite key (cdMatricula, sqContrato), so one registration number
        ' can carry several contracts. Platform 1 stores the registration as LONG, and platform 2
        ' as int, with CdPessoa a float/DOUBLE.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE SicapCadastro ("
            glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "CdPessoa float NOT NULL ,"
            glbSQL = glbSQL & "DtIniPrevPropria DATETIME NOT NULL )"
        Else
            glbSQL = "CREATE TABLE SicapCadastro ("
            glbSQL = glbSQL & "cdMatricula LONG,"
            glbSQL = glbSQL & "sqContrato INTEGER,"
            glbSQL = glbSQL & "CdPessoa DOUBLE,"
            glbSQL = glbSQL & "DtIniPrevPropria DATETIME)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' This block tests platform 2 before 1, unlike the other key blocks, but the three
        ' outcomes match the same pattern.
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SicapCadastro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_SicapCadastro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        ElseIf glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SicapCadastro"
            glbSQL = glbSQL & "(cdMatricula, sqContrato) WITH PRIMARY"
        Else
            glbSQL = "ALTER TABLE SicapCadastro ADD PRIMARY KEY (cdMatricula, sqContrato)"
            
        End If
        If Not supCreateRecordset(glbSQL, 128 + 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        
        ' SicapCategFunCargo links cdPadrao to cdCargo. The pair is its key, so a pattern can link
        ' to many positions.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE SicapCategFunCargo ("
            glbSQL = glbSQL & "cdPadrao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SicapCategFunCargo ("
            glbSQL = glbSQL & "cdPadrao INTEGER,"
            glbSQL = glbSQL & "cdCargo INTEGER)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SicapCategFunCargo"
            glbSQL = glbSQL & "(cdPadrao,cdCargo) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SicapCategFunCargo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_SicapCategFunCargo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdPadrao,cdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SicapCategFunCargo ADD PRIMARY KEY (cdPadrao,cdCargo)"
            
        End If
        If Not supCreateRecordset(glbSQL, 128 + 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSSomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Seeding runs last, after the SicapEstadoCivil key has been attempted, and is still under
        ' this method's Resume Next.
        CarregaTabelas()
        
    End Sub

    ''' <summary>
    ''' Startup sequence: hourglass cursor, full-screen geometry, special menus, captions and
    ''' company name, status bar, then table creation with the cursor already back to default. An
    ''' error at any step jumps to supTrataErro and skips the steps after it.
    ''' </summary>
    Private Sub MDIForm_Load()
        
        On Error GoTo trata
        
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Top = 0
        Left = 0
        Width = VBLibrary.VB6Methods.Screen6.Width
        
        ' The height passed is the screen height plus 160 units, so the frame extends slightly
        ' past the screen.
        supFormHeight(Me, CInt(160 + VBLibrary.VB6Methods.Screen6.Height))
        
        subGravaMenusEspecificos()
        
        glbnmSistema = "GPcetil - Gestão de Pessoal"
        ' When the executable is named GP, the designer caption is saved into glbCaption. Under
        ' any other name the form takes its caption from glbCaption and also reloads glbDtRef,
        ' which the status bar below shows as month/year; under GP, glbDtRef keeps its earlier
        ' value.
        If UCase(VBLibrary.VB6Methods.App6.EXEName) = "GP" Then
            glbCaption = Caption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
        Else
            Caption = glbCaption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
            glbDtRef = LeDataReferencia()
        End If
        
        ' The admitted/dismissed filter starts at 0, so the "Admitidos" panel shows and
        ' "Demitidos" is hidden until stbMDI_PanelClick toggles them.
        glbHabiltaConsultaDemAtivos = 0
        stbMDI.Panels.Item("Admitidos").Visible = True
        stbMDI.Panels.Item("Demitidos").Visible = False
        stbMDI.Panels.Item("DataRef").Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        CriaTabelas()

        On Error GoTo 0
        Exit Sub
        
trata: 
        supTrataErro(Err, vbNullString)
        
    End Sub
    
    
    ''' <summary>
    ''' Resume Next lets each close run even if an earlier one fails, for example on an object that
    ''' is already closed or was never opened. glbUsuarioXXX is closed only for platform 1.
    ''' </summary>
    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        On Error Resume Next

        If glbPlataforma = 1 Then
            glbUsuarioXXX.Close()
        End If
        glbDataBaseEmpresa.Close()
        glbDatabase.Close()
        
        ' Clearing glbHierarquiaMenus last drops the shared menu data once both databases are
        ' released.
        Erase glbHierarquiaMenus
        
    End Sub
    
    
    Private Sub mnuEsp14_CAP_Click() Handles mnuEsp14_CAP.Click
        
        supLePermissoesFuncao(Me.mnuEsp14_CAP)

        supLog(Me.mnuEsp14_CAP, "")

        ' Sets the shared glbItemSelect to "2" before showing frmSicapDePara, the only handler in
        ' this form that sets it.
        glbItemSelect = "2"
        frmSicapDePara.Show(0, Nothing)

    End Sub
    
    Private Sub mnusaida_CAP_Click() Handles mnusaida_CAP.Click
        ' Unlike cmdSaida_Click, this exit path has no error handler of its own.
        VBLibrary.VB6Methods.Unload6(Me)
    End Sub
    
    Private Sub mnusobreajuda_CAP_Click() Handles mnusobreajuda_CAP.Click
        
        supLePermissoesFuncao(Me.mnusobreajuda_CAP)
        ' Opens the application's help file through WinHelp with command 3 for this window. The
        ' return value is kept in glbErro and not tested here.
        glbErro = WinHelp(Me.hWnd, VBLibrary.VB6Methods.App6.HelpFile, 3, 0)
        
    End Sub
    
    
    Private Sub mnusobresobre_CAP_Click() Handles mnusobresobre_CAP.Click
        
        ' The authorization check and permission read run twice in a row before clsSobre shows the
        ' About window. A refusal at either check leaves without logging.
        Dim objAbout As SULibrary.clsSobre
        
        If supVerificaAutorizacao(Me.mnusobresobre_CAP, "") = False Then
            Exit Sub
        End If
        
        supLePermissoesFuncao(Me.mnusobresobre_CAP)
        
        If supVerificaAutorizacao(Me.mnusobresobre_CAP, "") = False Then
            Exit Sub
        End If
        
        supLePermissoesFuncao(Me.mnusobresobre_CAP)
        
        objAbout = New clsSobre
        
        On Error GoTo trata
        
        supLog(Me.mnusobresobre_CAP, "")
        
        objAbout.MostraJanelaSobre()
                
        objAbout = Nothing
        
        Exit Sub
        
trata: 
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        
    End Sub
    
    
    ''' <summary>
    ''' After its own check, permission read and log, this hands off to cmdVisualiza_Click, which
    ''' runs the preview.
    ''' </summary>
    Private Sub mnuSupVisualiza_CAP_Click() Handles mnuSupVisualiza_CAP.Click
        
        If Not supVerificaAutorizacao(Me.mnuSupVisualiza_CAP, "") Then
            Exit Sub
        End If
        supLePermissoesFuncao(Me.mnuSupVisualiza_CAP)
        
        supLog(Me.mnuSupVisualiza_CAP, "")
        
        cmdVisualiza_Click()
    End Sub
    
    
    ''' <summary>
    ''' Clicking either the "Admitidos" or the "Demitidos" panel flips glbHabiltaConsultaDemAtivos
    ''' and shows exactly one of the two panels. From the initial 0, the first click yields a true
    ''' value, hiding "Admitidos" and showing "Demitidos"; a second click restores the start. Other
    ''' panel names change nothing.
    ''' </summary>
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
        
        On Error GoTo trata
        
        Select Case parPanelName
            Case "Admitidos", "Demitidos"
                glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels.Item("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels.Item("Demitidos").Visible = glbHabiltaConsultaDemAtivos
        End Select
        
        On Error GoTo 0
        Exit Sub
        
trata: 
        supTrataErro(Err, vbNullString)
        
    End Sub
    
End Class
