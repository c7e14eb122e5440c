' Main MDI window of the application, and the only place this module sets up its schema. On load
' it fills the screen, sets the caption and company globals and the status-bar panels, then runs
' CriaTabelas to create or extend the configuration tables for whichever database glbPlataforma
' selects. Menu handlers mostly follow one order: authorization check, permission read, log entry,
' then a form or library window, stopping at once if authorization fails. A timer ends the program
' once glbDtExpiracao has passed, and unloading closes the shared database handles. State moves
' between handlers only through globals such as glbSQL, glbPlataforma and
' glbHabiltaConsultaDemAtivos.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary

Partial Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm


    ''' <summary>
    ''' Cancel is taken directly from supMDIFormQueryUnload's result, so that library routine alone
    ''' decides whether the window may close; an error goes to supTrataErro and leaves Cancel as it
    ''' was.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        On Error GoTo Trata_Erro

        Cancel = SULibrary.modSULIB.supMDIFormQueryUnload()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub mnuEventos_FUN_Click() Handles mnuEventos_FUN.Click

        Dim objEventos As New SULibrary.clsEventos

        On Error GoTo Trata_Erro

        ' Authorization gates everything: when supVerificaAutorizacao returns False the handler
        ' leaves before permissions are read, the use is logged or any window opens.
        If Not SULibrary.supVerificaAutorizacao(mnuEventos_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(mnuEventos_FUN)

        Call SULibrary.supLog(mnuEventos_FUN, "")

        ' A False result from MostraJanela exits immediately, so the Final block that drops the
        ' object reference runs only when the window call returns True.
        If Not objEventos.MostraJanela() Then Exit Sub

Final:
        objEventos = Nothing

        Exit Sub
Trata_Erro:
        ' Errors here are shown to the user as a translated message in a critical box instead of
        ' being passed to supTrataErro.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Private Sub mnusobresobre_FUN_Click() Handles mnusobresobre_FUN.Click

        If Not SULibrary.supVerificaAutorizacao(mnusobresobre_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(mnusobresobre_FUN)

        If Not SULibrary.supVerificaAutorizacao(mnusobresobre_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(mnusobresobre_FUN)

        Dim Sobre As New SULibrary.clsSobre

        On Error GoTo Trata_Erro


        Call SULibrary.supLog(mnusobresobre_FUN, "")

        Call Sobre.MostraJanelaSobre()

        ' Jumping to Fim makes both the success path and the error path finish by releasing the
        ' Sobre object.
        GoTo Fim

Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

Fim:
        Sobre = Nothing


    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) _
        Handles sbbButtonBar.OutrosEventos

        On Error GoTo Trata_Erro

        ' Only the "Saida" event from the button bar acts; every other event name falls into the
        ' empty Case Else and is ignored.
        Select Case parEvento
            Case "Saida" : Call cmdSaida_Click()

            Case Else

        End Select

        Exit Sub
Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
    End Sub

    ''' <summary>
    ''' Reached from the button bar's Saida event; it unloads this form through the VB6
    ''' compatibility call, as the exit menu item also does.
    ''' </summary>
    Private Sub cmdSaida_Click()

        On Error GoTo Trata_Erro

        Call VBLibrary.VB6Methods.Unload6(Me)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdSobre_Click()

    End Sub

    ''' <summary>
    ''' Updates the company database schema for three platform cases: MSSQL gets SMALLINT/VARCHAR
    ''' types and named clustered keys, DAO gets INTEGER/TEXT and an index named PrimaryKey, and any
    ''' other platform a plain ADD PRIMARY KEY. Every statement is tried whatever the earlier ones
    ''' did, so the routine can run on every load.
    ''' </summary>
    Private Sub CriaTabelas()

        ' Without this, the first CREATE or ALTER against an object that already exists would
        ' raise an error and stop all remaining schema steps; the empty Then branches below rely
        ' on failures being passed over.
        On Error Resume Next

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '--> FuPrInstalacao
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        glbSQL = "Select * from FuPrInstalacao"

        ' The probe SELECT picks the path: error 3078, which the code treats as the table being
        ' absent, jumps straight to CREATE TABLE with all six columns; any other outcome goes on
        ' to add the three later columns to the existing table.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordset, glbPlataforma) Then
            If Err.Number = 3078 Then
                'TABELA NÃO EXISTE GRAVA TABELA COM NOVO CAMPO
                GoTo CriaTabelaInstalacao
            End If
        End If

        ' Closes the snapshot the probe opened before the same table is altered.
        glbSnapShot.Close()

        'Cria campo [cdPrefixoMatricula] tipo [INTEGER]
        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "ALTER TABLE FuPrInstalacao ADD cdPrefixoMatricula SMALLINT"
        Else
            glbSQL = "ALTER TABLE FuPrInstalacao ADD COLUMN cdPrefixoMatricula INTEGER"
        End If
        ' A successful ALTER on DAO refreshes TableDefs so the new column is seen by later
        ' metadata reads in this session; a failure, such as the column already existing, is
        ' ignored.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "ALTER TABLE FuPrInstalacao ADD inComMascara SMALLINT"
        Else
            glbSQL = "ALTER TABLE FuPrInstalacao ADD COLUMN inComMascara INTEGER"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "ALTER TABLE FuPrInstalacao ADD inCompostoAbreviado SMALLINT"
        Else
            glbSQL = "ALTER TABLE FuPrInstalacao ADD COLUMN inCompostoAbreviado INTEGER"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '-------
        '----- Se existirem linhas nulas nesta coluna recém-criada, coloca 0 nelas
        glbSQL = "update FuPrInstalacao set inCompostoAbreviado = 0 " & _
                 "where inCompostoAbreviado is null"
        ' Back-filling nulls with 0 gives rows older than the new columns a defined value; the
        ' WHERE clause leaves non-null values alone, so repeating it on later loads changes
        ' nothing.
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma)

        '----- Se existirem linhas nulas nesta coluna recém-criada, coloca 0 nelas
        glbSQL = "update FuPrInstalacao set inComMascara = 0 " & _
                 "where inComMascara is null"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma)

        '-------
        '----- Se existirem linhas nulas nesta coluna recém-criada, coloca 0 nelas
        glbSQL = "update FuPrInstalacao set cdPrefixoMatricula = 0 " & _
                 "where cdPrefixoMatricula is null"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma)

' The existing-table path also falls through to here; then CREATE TABLE fails because the table
' exists and the error is passed over, while a missing table is created already holding the three
' added columns.
CriaTabelaInstalacao:
        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "CREATE TABLE FuPrInstalacao (" & _
                     "inQuebraLotacao SMALLINT," & _
                     "inCompostoCodigo SMALLINT," & _
                     "inCompostoDescricao SMALLINT," & _
                     "inCompostoAbreviado SMALLINT," & _
                     "inComMascara SMALLINT," & _
                     "cdPrefixoMatricula SMALLINT)"
        Else
            glbSQL = "CREATE TABLE FuPrInstalacao (" & _
                     "inQuebraLotacao INTEGER," & _
                     "inCompostoCodigo INTEGER," & _
                     "inCompostoDescricao INTEGER," & _
                     "inCompostoAbreviado INTEGER," & _
                     "inComMascara INTEGER," & _
                     "cdPrefixoMatricula INTEGER)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '--> FuPrMotivoAfastamento
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            ' Only the MSSQL form declares the key column NOT NULL; the key itself is added in a
            ' separate statement because its syntax differs by platform.
            glbSQL = "CREATE TABLE FuPrMotivoAfastamento (" & _
                     "cdAfastamento SMALLINT NOT NULL," & _
                     "cdAfastamentoPara SMALLINT)"
        Else
            glbSQL = "CREATE TABLE FuPrMotivoAfastamento (" & _
                     "cdAfastamento INTEGER," & _
                     "cdAfastamentoPara INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDatabase.TableDefs.Refresh()
        End If

        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            ' MSSQL form: a named clustered primary key constraint, PK_ followed by the table
            ' name, placed on the PRIMARY filegroup.
            glbSQL = "ALTER TABLE FuPrMotivoAfastamento WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FuPrMotivoAfastamento PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdAfastamento)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            ' DAO form: an index named PrimaryKey marked WITH PRIMARY, which Jet treats as the
            ' table's primary key.
            glbSQL = "CREATE INDEX PrimaryKey ON FuPrMotivoAfastamento"
            glbSQL = glbSQL & "(cdAfastamento) WITH PRIMARY"
        Else
            ' Any platform other than MSSQL and DAO takes this generic ALTER TABLE form.
            glbSQL = "ALTER TABLE FuPrMotivoAfastamento ADD PRIMARY KEY (cdAfastamento)"
        End If

        ' The key statements pass 640 where the other statements pass 128; when the key already
        ' exists this fails and is skipped like the other steps.
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''--> FuPrOrgaoLotacao
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            ' The code columns are text of up to 50 characters here, unlike the numeric codes of
            ' the other mapping tables.
            glbSQL = "CREATE TABLE FuPrOrgaoLotacao (" & _
                    "cdLotacao VARCHAR (50) NOT NULL," & _
                    "cdOrgao VARCHAR (50))"
        Else
            glbSQL = "CREATE TABLE FuPrOrgaoLotacao (" & _
                    "cdLotacao TEXT(50)," & _
                    "cdOrgao TEXT(50))"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDatabase.TableDefs.Refresh()
        End If

        ' Same three-way key setup as FuPrMotivoAfastamento, keyed on cdLotacao, so each lotacao
        ' code appears in at most one row.
        If glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON FuPrOrgaoLotacao"
            glbSQL = glbSQL & "(cdLotacao) WITH PRIMARY"
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "ALTER TABLE FuPrOrgaoLotacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FuPrOrgaoLotacao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdLotacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE FuPrOrgaoLotacao ADD PRIMARY KEY (cdLotacao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '--> FuPrVerbas
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            ' inOperacao and inValor hold a single character each; inDecimo is part of the CREATE
            ' here and is added later by the AuditaBaseDados check for tables that lack it.
            glbSQL = "CREATE TABLE FuPrVerbas (" & _
                     "cdTipo SMALLINT NOT NULL," & _
                     "cdVerba SMALLINT NOT NULL," & _
                     "inOperacao VARCHAR (1)," & _
                     "inDecimo SMALLINT," & _
                     "inValor VARCHAR (1))"
        Else
            glbSQL = "CREATE TABLE FuPrVerbas (" & _
                     "cdTipo INTEGER," & _
                     "cdVerba INTEGER," & _
                     "inOperacao  TEXT(1)," & _
                     "inDecimo INTEGER," & _
                     "inValor  TEXT(1))"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' FuPrVerbas is the one table with a composite key: a row is identified by the pair
        ' (cdTipo, cdVerba), so one cdVerba value may appear once for each cdTipo.
        If glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON FuPrVerbas"
            glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "ALTER TABLE FuPrVerbas WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FuPrVerbas PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipo, cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE FuPrVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''--> FuPrGrauDependencia
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "CREATE TABLE FuPrGrauDependencia (" & _
                    "CdGrauDependencia SMALLINT NOT NULL," & _
                    "CdGrauDependenciaPara SMALLINT)"
        Else
            glbSQL = "CREATE TABLE FuPrGrauDependencia (" & _
                    "CdGrauDependencia INTEGER," & _
                    "CdGrauDependenciaPara INTEGER)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' Keying on CdGrauDependencia means each source value maps to at most one
        ' CdGrauDependenciaPara row.
        If glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON FuPrGrauDependencia"
            glbSQL = glbSQL & "(CdGrauDependencia) WITH PRIMARY"
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "ALTER TABLE FuPrGrauDependencia WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FuPrGrauDependencia PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(CdGrauDependencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE FuPrGrauDependencia ADD PRIMARY KEY (CdGrauDependencia)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '--> FuPrTipoAposentadoria
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "CREATE TABLE FuPrTipoAposentadoria (" & _
                    "cdTipoAposentadoria SMALLINT NOT NULL," & _
                    "cdTipoAposentadoriaPara SMALLINT)"
        Else
            glbSQL = "CREATE TABLE FuPrTipoAposentadoria (" & _
                    "cdTipoAposentadoria INTEGER," & _
                    "cdTipoAposentadoriaPara INTEGER)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' Same pattern for FuPrTipoAposentadoria: one row, and so one target value, for each
        ' cdTipoAposentadoria.
        If glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            glbSQL = "CREATE INDEX PrimaryKey ON FuPrTipoAposentadoria"
            glbSQL = glbSQL & "(cdTipoAposentadoria) WITH PRIMARY"
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.MSSQL Then
            glbSQL = "ALTER TABLE FuPrTipoAposentadoria WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FuPrTipoAposentadoria PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoAposentadoria)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE FuPrTipoAposentadoria ADD PRIMARY KEY (cdTipoAposentadoria)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma) Then
        ElseIf glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' **********************************************************************
        '   Inclui coluna para desdobrar 13o Salario se Decimo se decimo de ferias
        ' **********************************************************************
        If Not AuditaBaseDados("GP", "FuPrVerbas", "inDecimo", " ", 0) Then
            ' Runs only when AuditaBaseDados returns False for inDecimo on FuPrVerbas; the column
            ' is added, TableDefs refreshed on DAO, and existing rows get 0 in place of null.
            glbSQL = "ALTER TABLE FuPrVerbas ADD COLUMN inDecimo SMALLINT"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma)
            If glbPlataforma = SULibrary.TipoPlataforma.DAO Then Call glbDataBaseEmpresa.TableDefs.Refresh()

            glbSQL = "UPDATE FuPrVerbas set inDecimo = 0"
            glbSQL = glbSQL & " where inDecimo is null"

            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRecordset, glbPlataforma)
            If glbPlataforma = SULibrary.TipoPlataforma.DAO Then Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

    End Sub

    Private Sub MDIForm_Load()

        On Error GoTo Trata_Erro

        ' The hourglass stays up while globals and panels are set and is reset before the schema
        ' work starts.
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Top = 0
        Left = 0
        Width = VBLibrary.VB6Methods.Screen6.Width
        ' Top and Left at 0 and width equal to the screen place the frame across the whole screen;
        ' the height is the screen height plus 160, applied through supFormHeight.
        Call supFormHeight((Me), 160 + VBLibrary.VB6Methods.Screen6.Height)


        '----- grava os menus chave-trovada/integrador
        Call subGravaMenusEspecificos()

        '----- informa nome e versao do sistema
        glbnmSistema = "GPcetil - Gestão de Pessoal"

        ' The executable name is compared in upper case; under GP this form's caption becomes the
        ' global, under any other name the global caption is applied to this form and the
        ' reference date is also read here.
        If UCase(VBLibrary.VB6Methods.App6.EXEName) = "GP" Then
            glbCaption = Me.Caption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
        Else
            Me.Caption = glbCaption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
            glbDtRef = LeDataReferencia()
        End If

        ' Starts in admitted mode: with the flag at 0 only the Admitidos panel shows, and
        ' stbMDI_PanelClick switches the two later.
        glbHabiltaConsultaDemAtivos = 0
        stbMDI.Panels("Admitidos").Visible = True
        stbMDI.Panels("Demitidos").Visible = False

        ' The reference date is shown as two-digit month and four-digit year.
        stbMDI.Panels("DataRef").Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Runs last, after the pointer is restored; its errors are absorbed inside it by Resume
        ' Next and so never reach this Trata_Erro.
        CriaTabelas()

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        ' Resume Next lets each close be tried even when an earlier one fails or its object is
        ' already closed.
        On Error Resume Next

        ' glbUsuarioXXX is closed only on the DAO platform; the two database handles are closed on
        ' every platform when set.
        If glbPlataforma = SULibrary.TipoPlataforma.DAO Then
            Call glbUsuarioXXX.Close()
        End If

        If glbDataBaseEmpresa IsNot Nothing Then
            Call glbDataBaseEmpresa.Close()
        End If

        If SULibrary.glbDatabase IsNot Nothing Then
            Call SULibrary.glbDatabase.Close()

        End If

        glbHierarquiaMenus = Nothing


    End Sub

    Private Sub MenuFI_FUN_Click() Handles MenuFI_FUN.Click

        If Not SULibrary.supVerificaAutorizacao(MenuFI_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(MenuFI_FUN)

        Call SULibrary.supLog(MenuFI_FUN, "")

        ' Same gate, permission and log order as the other menu items, then the form opens
        ' modeless with Show(0, Nothing), so control returns to the MDI window at once.
        frmFuPrAposentadoria.Show(0, Nothing)

    End Sub

    Private Sub menuFTRE_FUN_Click() Handles menuFTRE_FUN.Click

        If Not SULibrary.supVerificaAutorizacao(menuFTRE_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(menuFTRE_FUN)

        Call SULibrary.supLog(menuFTRE_FUN, "")

        ' Same sequence; opens the contributions statement form modeless.
        frmFuExtratoContribuicoes.Show(0, Nothing)


    End Sub

    Private Sub MenuG_FUN_Click() Handles MenuG_FUN.Click

        If Not SULibrary.supVerificaAutorizacao(MenuG_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(MenuG_FUN)

        Call SULibrary.supLog(MenuG_FUN, "")

        ' Same sequence; opens frmFuPrGera modeless.
        frmFuPrGera.Show(0, Nothing)

    End Sub

    Private Sub MenuGD_FUN_Click() Handles MenuGD_FUN.Click

        If Not SULibrary.supVerificaAutorizacao(MenuGD_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(MenuGD_FUN)

        Call SULibrary.supLog(MenuGD_FUN, "")

        ' Same sequence; opens the dependency-grade mapping form, which works on the
        ' FuPrGrauDependencia table CriaTabelas ensures.
        frmFuPrGrauDependencia.Show(0, Nothing)

    End Sub

    Private Sub menuOL_FUN_Click() Handles menuOL_FUN.Click

        If Not SULibrary.supVerificaAutorizacao(menuOL_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(menuOL_FUN)

        Call SULibrary.supLog(menuOL_FUN, "")

        ' Same sequence; opens the form for FuPrOrgaoLotacao.
        frmFuPrOrgaoLotacao.Show(0, Nothing)

    End Sub

    Private Sub MenuTV_FUN_Click() Handles MenuTV_FUN.Click

        If Not SULibrary.supVerificaAutorizacao(MenuTV_FUN, "") Then Exit Sub
        Call SULibrary.supLePermissoesFuncao(MenuTV_FUN)

        Call SULibrary.supLog(MenuTV_FUN, "")

        ' Same sequence; opens the form for FuPrVerbas.
        frmFuPrVerbas.Show(0, Nothing)

    End Sub

    Private Sub mnusaida_FUN_Click() Handles mnusaida_FUN.Click

        ' Closes the window with no authorization, permission or log step, unlike most menu items.
        Call VBLibrary.VB6Methods.Unload6(Me)

    End Sub

    Private Sub mnusobreajuda_FUN_Click() Handles mnusobreajuda_FUN.Click
        ' Reads permissions but has no authorization gate or log step; the WinHelp result is
        ' stored in glbErro and not checked here.
        Call SULibrary.supLePermissoesFuncao(mnusobreajuda_FUN)
        glbErro = WinHelp(Me.hWnd, VBLibrary.VB6Methods.App6.HelpFile, 3, 0)

    End Sub

    Private Sub mnuSupVisualiza_FUN_Click() Handles mnuSupVisualiza_FUN.Click

        Dim objImpressao As New SULibrary.clsImpressao

        On Error GoTo Trata_Erro

        ' Authorization is checked and the use logged, but permissions are not read before the
        ' report preview opens.
        If Not SULibrary.supVerificaAutorizacao(mnuSupVisualiza_FUN, "") Then Exit Sub

        Call SULibrary.supLog(mnuSupVisualiza_FUN, "")

        Call objImpressao.ApresentaVisualizacaoRelatorio()

Final:

        objImpressao = Nothing

        Exit Sub
Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Private Sub timDataHora_Timer()

        On Error GoTo Trata_Erro

        ' DateDiff counts days from now to glbDtExpiracao: an expiration one day before today
        ' gives -1, below 0, so the message shows and the program exits; an expiration of today
        ' gives 0 and the program keeps running.
        If VBLibrary.VB6VariantMethods.DateDiff6("d", Now(), glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            Call SULibrary.supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)

            Call VBLibrary.VB6Methods.ApplicationExit6()

            End

        End If

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
        On Error GoTo Trata_Erro

        Select Case parPanelName
            Case "Admitidos", "Demitidos"
                ' Clicking either panel flips the flag with Not: from the 0 set in Load, the first
                ' click makes it true, hiding Admitidos and showing Demitidos, and the next click
                ' reverses that, so exactly one panel is visible at a time.
                glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos

        End Select

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub


End Class
