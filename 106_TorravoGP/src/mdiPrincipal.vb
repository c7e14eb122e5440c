' Runs the main MDI window of a personnel management program. Almost every menu handler follows
' the same gate: supVerificaAutorizacao, then supLePermissoesFuncao and supLog, then a child form
' or helper object is opened. MDIForm_Load sizes the window to the screen and fills the caption,
' company name, reference date and status bar. It then creates the AtGallerex tables and runs a
' one-time swap of pensioner type codes, and that order matters. Nearly everything is shared
' through global variables: glbSQL carries each statement, glbPlataforma picks the SQL dialect,
' and the database handles are closed again in MDIForm_Unload.
#Region "Imports"
Imports SUControls
Imports SULibrary
Imports VBLibrary
#End Region

#Region "class mdiPrincipal"
Partial Friend Class mdiPrincipal
Inherits SUMdiForm

	''' <summary>
	''' The helper's return value is written into the ByRef Cancel flag, so supMDIFormQueryUnload
	''' alone decides whether closing goes ahead; if it throws, Cancel keeps the value it came in
	''' with and the error goes to supTrataErro.
	''' </summary>
	Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		Try
			Cancel = supMDIFormQueryUnload()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' This is the pattern most menu handlers repeat: nothing happens unless authorization passes,
	''' permissions for the item are read and the access is logged before the form opens, and
	''' Show(0, Nothing) opens it modeless so the MDI menu stays usable.
	''' </summary>
	Private Sub MenuATP_ATV_Click() Handles MenuATP_ATV.Click
		If supVerificaAutorizacao(MenuATP_ATV, "") Then
			supLePermissoesFuncao(MenuATP_ATV)
			supLog(MenuATP_ATV, "")
			
			frmManutCadAtivos.Show(0, Nothing)
		End If
	End Sub
	''' <summary>
	''' Authorization is checked before permissions are read or anything is logged. A False result
	''' from MostraJanela ends the handler early. Errors here are shown as a translated critical
	''' message box rather than passed to supTrataErro.
	''' </summary>
	Private Sub mnuEventos_SSE_Click() Handles mnuEventos_SSE.Click
		Dim objEventos As New clsEventos
		
		Try
			If Not supVerificaAutorizacao(mnuEventos_SSE, "") Then
				Exit Sub
			End If
			
			supLePermissoesFuncao(mnuEventos_SSE)
			supLog(mnuEventos_SSE, "")
			
			If Not objEventos.MostraJanela Then
				Exit Sub
			End If
			
			objEventos = Nothing
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub
	
	''' <summary>
	''' Authorization and the permission read both run before the object is created. Only logging
	''' and showing the about window sit inside the Try, so only their errors reach the message box.
	''' </summary>
	Private Sub mnusobresobre_SSE_Click() Handles mnusobresobre_SSE.Click
		
		If Not supVerificaAutorizacao(mnusobresobre_SSE, "") Then
			Exit Sub
		End If

		supLePermissoesFuncao(mnusobresobre_SSE)
		
		If Not supVerificaAutorizacao(mnusobresobre_SSE, "") Then
			Exit Sub
		End If
		
		supLePermissoesFuncao(mnusobresobre_SSE)
		
		Dim objSobre As New clsSobre
		
		Try
			supLog(mnusobresobre_SSE, "")
			
			objSobre.MostraJanelaSobre()
			
			objSobre = Nothing
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub
	
	''' <summary>
	''' Only the "Saida" event string is acted on, and it routes to the same unload path as the exit
	''' button. Any other string raised by the button bar falls through the Select and is ignored.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Saida"
                cmdSaida_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
	
	Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
		
	End Sub
	
	''' <summary>
	''' Unloading the MDI form through Unload6 leads to MDIForm_Unload, which closes the shared
	''' database handles.
	''' </summary>
	Private Sub cmdSaida_Click()
		Try
			VB6Methods.Unload6(Me)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub cmdSobre_Click()
		
	End Sub
	
	''' <summary>
	''' Creates the seven AtGallerex tables and their primary keys in the dialect chosen by
	''' glbPlataforma. On Error Resume Next lets every statement be attempted even when an earlier
	''' one fails, for example on a database where a table already exists, so the routine can run on
	''' every start. Table creation passes CreateTable to supCreateRecordset, while the key steps
	''' pass CreateTable combined with InvalidFieldname and DuplicateObjectName.
	''' </summary>
	Private Sub CriaTabelas()
		On Error Resume Next
						
		' On SQL Server the key columns are declared NOT NULL, because SQL Server only accepts a
		' PRIMARY KEY over non-nullable columns. The Else branch covers every other platform, Jet
		' included.
		If glbPlataforma = ePlataforma.MSSQLServer Then
			glbSQL = "CREATE TABLE AtGallerexInstalacao ("
			glbSQL = glbSQL & "inQuebraLotacao SMALLINT NOT NULL)"
		Else
			glbSQL = "CREATE TABLE AtGallerexInstalacao ("
			glbSQL = glbSQL & "inQuebraLotacao INTEGER)"
		End If
        ' On Jet, a successful DDL statement is followed by TableDefs.Refresh so the DAO
        ' collection shows the new table or index to later code in the same session.
        If supCreateRecordset(glbSQL, CreateTable, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		' The lotação code is the single key column here. It is VARCHAR on SQL Server and TEXT(50)
		' on other platforms, with the same length of 50 on both.
		If glbPlataforma = ePlataforma.MSSQLServer Then
			glbSQL = "CREATE TABLE AtGallerexOrgaoLotacao ("
			glbSQL = glbSQL & "cdLotacao VARCHAR (50) NOT NULL,"
			glbSQL = glbSQL & "cdOrgao VARCHAR (50))"
		Else
			glbSQL = "CREATE TABLE AtGallerexOrgaoLotacao ("
			glbSQL = glbSQL & "cdLotacao TEXT(50),"
			glbSQL = glbSQL & "cdOrgao TEXT(50))"
		End If
        If supCreateRecordset(glbSQL, CreateTable, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If
		
		' The key is added in three dialects: Jet uses CREATE INDEX ... WITH PRIMARY, SQL Server
		' adds a named clustered constraint WITH NOCHECK so existing rows are not validated, and
		' any other platform uses a plain ALTER TABLE ADD PRIMARY KEY.
		If glbPlataforma = ePlataforma.JetEngine Then
			glbSQL = "CREATE INDEX PrimaryKey ON AtGallerexOrgaoLotacao"
			glbSQL = glbSQL & "(cdLotacao) WITH PRIMARY"
		ElseIf glbPlataforma = ePlataforma.MSSQLServer Then 
			glbSQL = "ALTER TABLE AtGallerexOrgaoLotacao WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_AtGallerexOrgaoLotacao PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdLotacao)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE AtGallerexOrgaoLotacao ADD PRIMARY KEY (cdLotacao)"
		End If
        If supCreateRecordset(glbSQL, CreateTable + (InvalidFieldname Or DuplicateObjectName), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		' Cargo is keyed on the pair (TpCargo, CdCargo), so the same CdCargo may appear once under
		' each TpCargo.
		If glbPlataforma = ePlataforma.MSSQLServer Then
			glbSQL = "CREATE TABLE AtGallerexCargo ("
			glbSQL = glbSQL & "TpCargo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "CdCargo SMALLINT NOT NULL)"
		Else
			glbSQL = "CREATE TABLE AtGallerexCargo ("
			glbSQL = glbSQL & "TpCargo SMALLINT,"
			glbSQL = glbSQL & "CdCargo SMALLINT)"
		End If
        If supCreateRecordset(glbSQL, CreateTable, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		If glbPlataforma = ePlataforma.JetEngine Then
			glbSQL = "CREATE INDEX PrimaryKey ON AtGallerexCargo"
			glbSQL = glbSQL & "(TpCargo,CdCargo) WITH PRIMARY"
		ElseIf glbPlataforma = ePlataforma.MSSQLServer Then 
			glbSQL = "ALTER TABLE AtGallerexCargo WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_AtGallerexCargo PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(TpCargo,CdCargo)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE AtGallerexCargo ADD PRIMARY KEY (TpCargo,CdCargo)"
		End If
        If supCreateRecordset(glbSQL, CreateTable + (InvalidFieldname Or DuplicateObjectName), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		' Verbas is keyed on (cdTipo, cdVerba). inOperacao and inValor hold one character each and
		' are left nullable on every platform.
		If glbPlataforma = ePlataforma.MSSQLServer Then
			glbSQL = "CREATE TABLE AtGallerexVerbas ("
			glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
			glbSQL = glbSQL & "inOperacao VARCHAR (1),"
			glbSQL = glbSQL & "inValor VARCHAR (1))"
		Else
			glbSQL = "CREATE TABLE AtGallerexVerbas ("
			glbSQL = glbSQL & "cdTipo INTEGER,"
			glbSQL = glbSQL & "cdVerba INTEGER,"
			glbSQL = glbSQL & "inOperacao  TEXT(1),"
			glbSQL = glbSQL & "inValor  TEXT(1))"
		End If
        If supCreateRecordset(glbSQL, CreateTable, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		If glbPlataforma = ePlataforma.JetEngine Then
			glbSQL = "CREATE INDEX PrimaryKey ON AtGallerexVerbas"
			glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
		ElseIf glbPlataforma = ePlataforma.MSSQLServer Then 
			glbSQL = "ALTER TABLE AtGallerexVerbas WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_AtGallerexVerbas PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTipo, cdVerba)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE AtGallerexVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
		End If
        If supCreateRecordset(glbSQL, CreateTable + (InvalidFieldname Or DuplicateObjectName), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		' Only the source vínculo code is part of the key. The target column
		' cdVinculoEmpregaticioPara stays nullable on all platforms, so several sources can map to
		' the same target.
		If glbPlataforma = ePlataforma.MSSQLServer Then
			glbSQL = "CREATE TABLE AtGallerexVinculoEmpregaticio ("
			glbSQL = glbSQL & "cdVinculoEmpregaticio SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdVinculoEmpregaticioPara SMALLINT)"
		Else
			glbSQL = "CREATE TABLE AtGallerexVinculoEmpregaticio ("
			glbSQL = glbSQL & "cdVinculoEmpregaticio INTEGER,"
			glbSQL = glbSQL & "cdVinculoEmpregaticioPara INTEGER)"
		End If
        If supCreateRecordset(glbSQL, CreateTable, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		If glbPlataforma = ePlataforma.JetEngine Then
			glbSQL = "CREATE INDEX PrimaryKey ON AtGallerexVinculoEmpregaticio"
			glbSQL = glbSQL & "(cdVinculoEmpregaticio) WITH PRIMARY"
		ElseIf glbPlataforma = ePlataforma.MSSQLServer Then 
			glbSQL = "ALTER TABLE AtGallerexVinculoEmpregaticio WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_AtGallerexVinculoEmpregaticio PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdVinculoEmpregaticio)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE AtGallerexVinculoEmpregaticio ADD PRIMARY KEY (cdVinculoEmpregaticio)"
		End If
        If supCreateRecordset(glbSQL, CreateTable + (InvalidFieldname Or DuplicateObjectName), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		' The benefit-type mapping is keyed on (cdTabela, cdTipoAposentadoria). The target column
		' cdTipoAposentadoriaPara stays nullable.
		If glbPlataforma = ePlataforma.MSSQLServer Then
			glbSQL = "CREATE TABLE AtGallerexTipoBeneficio ("
			glbSQL = glbSQL & "cdTabela SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdTipoAposentadoria SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdTipoAposentadoriaPara SMALLINT)"
		Else
			glbSQL = "CREATE TABLE AtGallerexTipoBeneficio ("
			glbSQL = glbSQL & "cdTabela INTEGER,"
			glbSQL = glbSQL & "cdTipoAposentadoria INTEGER,"
			glbSQL = glbSQL & "cdTipoAposentadoriaPara INTEGER)"
		End If
        If supCreateRecordset(glbSQL, CreateTable, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
		
		If glbPlataforma = ePlataforma.JetEngine Then
			glbSQL = "CREATE INDEX PrimaryKey ON AtGallerexTipoBeneficio"
			glbSQL = glbSQL & "(cdTabela, cdTipoAposentadoria) WITH PRIMARY"
		ElseIf glbPlataforma = ePlataforma.MSSQLServer Then 
			glbSQL = "ALTER TABLE AtGallerexTipoBeneficio WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_AtGallerexTipoBeneficio PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTabela, cdTipoAposentadoria)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE AtGallerexTipoBeneficio ADD PRIMARY KEY (cdTabela, cdTipoAposentadoria)"
		End If
        If supCreateRecordset(glbSQL, CreateTable + (InvalidFieldname Or DuplicateObjectName), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
	
        ' AtGallerexCadastro is keyed on (cdMatricula, sqContrato). CdPessoa is a floating type on
        ' both dialects: float on SQL Server and DOUBLE on the other platforms.
        If glbPlataforma = ePlataforma.MSSQLServer Then
			glbSQL = "CREATE TABLE AtGallerexCadastro ("
            glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "CdPessoa float NOT NULL ,"
			glbSQL = glbSQL & "CdTipoPensionista SMALLINT NOT NULL)"
		Else
			glbSQL = "CREATE TABLE AtGallerexCadastro ("
			glbSQL = glbSQL & "cdMatricula LONG,"
			glbSQL = glbSQL & "sqContrato INTEGER,"
			glbSQL = glbSQL & "CdPessoa DOUBLE,"
			glbSQL = glbSQL & "CdTipoPensionista INTEGER)"
		End If
        If supCreateRecordset(glbSQL, CreateTable, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = ePlataforma.JetEngine Then
            glbSQL = "CREATE INDEX PrimaryKey ON AtGallerexCadastro"
            glbSQL = glbSQL & "(cdMatricula, sqContrato) WITH PRIMARY"
        ElseIf glbPlataforma = ePlataforma.MSSQLServer Then
            glbSQL = "ALTER TABLE AtGallerexCadastro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_AtGallerexCadastro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE AtGallerexCadastro ADD PRIMARY KEY (cdMatricula, sqContrato)"
        End If
        If supCreateRecordset(glbSQL, CreateTable + (InvalidFieldname Or DuplicateObjectName), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            If glbPlataforma = ePlataforma.JetEngine Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The ORIGEM_PENSAO column is added only when AuditaBaseDados_AuditaDB returns False for
        ' it. That check keeps a repeated start from issuing the ALTER again on databases that
        ' already have the column.
        If Not AuditaBaseDados_AuditaDB("GP", "AtGallerexCadastro", "ORIGEM_PENSAO", "N", 0) Then
            glbSQL = "ALTER TABLE AtGallerexCadastro ADD ORIGEM_PENSAO INT"
            supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' The oldTipoPensionista column acts as a marker: the swap below runs only while the column is
    ''' missing, and adding it keeps later starts from swapping again. If the ALTER fails,
    ''' subTrataErro records the statement and error, and the updates below still run.
    ''' </summary>
    Private Sub TratamentoValoresInvertidosCALBEFENDuracaoBeneficio()
        If Not AuditaBaseDados_AuditaDB("GP", "AtGallerexCadastro", "oldTipoPensionista", "", 0) Then
            glbSQL = "ALTER TABLE AtGallerexCadastro ADD COLUMN oldTipoPensionista BIT NOT NULL DEFAULT 0 "

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()

            ' Swaps CdTipoPensionista values 1 and 2 using -4 as a temporary value. A row holding
            ' 1 becomes -4, a row holding 2 becomes 1, and then the -4 row becomes 2. Doing the
            ' swap directly would first turn every 1 into 2 and leave nothing to tell the two
            ' groups apart.
            supCreateRecordset("UPDATE AtGallerexCadastro set CdTipoPensionista = -4 WHERE CdTipoPensionista = 1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)
            supCreateRecordset("UPDATE AtGallerexCadastro set CdTipoPensionista = 1 WHERE CdTipoPensionista = 2", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)
            supCreateRecordset("UPDATE AtGallerexCadastro set CdTipoPensionista = 2 WHERE CdTipoPensionista = -4", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)
        End If
    End Sub
	
	''' <summary>
	''' Shows the hourglass while the window is positioned at the top-left, stretched to the screen
	''' width, and given a height from supFormHeight. The specific menus are recorded before the
	''' captions and globals are set.
	''' </summary>
	Private Sub MDIForm_Load()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Top = 0
            Left = 0
            Width = VB6Methods.Screen6.Width
            supFormHeight(Me, CInt(160 + VB6Methods.Screen6.Height))

            subGravaMenusEspecificos()
            glbnmSistema = "GPcetil - Gestão de Pessoal"

            ' The executable name is compared after UCase, so any casing of "GP" counts. Under GP
            ' the form's own caption is published to glbCaption. Any other executable takes its
            ' caption from glbCaption and also reads the reference date here.
            If (UCase(VB6Methods.App6.EXEName) = "GP") Then
                glbCaption = Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
            Else
                Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If

            ' The status bar starts in agreement with glbHabiltaConsultaDemAtivos = False:
            ' Admitidos is shown and Demitidos is hidden. stbMDI_PanelClick relies on that pairing
            ' when it toggles them.
            glbHabiltaConsultaDemAtivos = False
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False

            ' The DataRef panel shows only the month and year of glbDtRef, formatted as mm/yyyy.
            stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' The default cursor is restored before the schema work, so table creation and the
            ' code swap run without the hourglass.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' CriaTabelas must run first because the swap below alters and updates
            ' AtGallerexCadastro, which has to exist by then.
            CriaTabelas()
            TratamentoValoresInvertidosCALBEFENDuracaoBeneficio()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	''' <summary>
	''' On Error Resume Next makes every close run even if an earlier one fails. glbUsuarioXXX is
	''' closed only on Jet, and each database handle is closed only when it was set.
	''' </summary>
	Private Sub MDIForm_Unload(ByRef Cancel As Short)
		
		On Error Resume Next
		
		If glbPlataforma = ePlataforma.JetEngine Then
			glbUsuarioXXX.Close()		
		End If
		
		If glbDataBaseEmpresa IsNot Nothing Then
			glbDataBaseEmpresa.Close()
		End If
		If glbDatabase IsNot Nothing Then
			glbDatabase.Close()
		End If
		
		' Clearing glbHierarquiaMenus drops the shared menu hierarchy along with the window.
		glbHierarquiaMenus = Nothing
	End Sub
	
	''' <summary>
	''' Same authorization, permission, log and modeless-show sequence as the other menu handlers,
	''' here opening the tipo aposentadoria form.
	''' </summary>
	Private Sub MenuATB_SSE_Click() Handles MenuATB_SSE.Click
		If supVerificaAutorizacao(MenuATB_SSE, "") Then
			supLePermissoesFuncao(MenuATB_SSE)
			supLog(MenuATB_SSE, "")
			
			frmAtSaTipoAposentadoria.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuATC_SSE_Click() Handles MenuATC_SSE.Click
		If supVerificaAutorizacao(MenuATC_SSE, "") Then
			supLePermissoesFuncao(MenuATC_SSE)
			supLog(MenuATC_SSE, "")
			
			frmAtSaCarreira.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuATI_SSE_Click() Handles MenuATI_SSE.Click
		If supVerificaAutorizacao(MenuATI_SSE, "") Then
			supLePermissoesFuncao(MenuATI_SSE)
			supLog(MenuATI_SSE, "")
			
			frmAtSaVinculo.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuATL_SSE_Click() Handles MenuATL_SSE.Click
		If supVerificaAutorizacao(MenuATL_SSE, "") Then
			supLePermissoesFuncao(MenuATL_SSE)
			supLog(MenuATL_SSE, "")
			
            frmAtSaLotacao.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuATP_SSE_Click() Handles MenuATP_SSE.Click
		If supVerificaAutorizacao(MenuATP_SSE, "") Then
			supLePermissoesFuncao(MenuATP_SSE)
			supLog(MenuATP_SSE, "")
			
			frmAtSaTipoPensionista.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuATV_SSE_Click() Handles MenuATV_SSE.Click
		If supVerificaAutorizacao(MenuATV_SSE, "") Then
			supLePermissoesFuncao(MenuATV_SSE)
			supLog(MenuATV_SSE, "")
			
			frmAtSaVerbas.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' Same gated sequence, opening frmAtSaGera.
	''' </summary>
	Private Sub MenuTG_SSE_Click() Handles MenuTG_SSE.Click
		If supVerificaAutorizacao(MenuTG_SSE, "") Then
			supLePermissoesFuncao(MenuTG_SSE)
			supLog(MenuTG_SSE, "")
			
			frmAtSaGera.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuATV_ESTCIV_Click() Handles MenuATV_ESTCIV.Click
		If supVerificaAutorizacao(MenuATV_ESTCIV, "") Then
			supLePermissoesFuncao(MenuATV_ESTCIV)
			supLog(MenuATV_ESTCIV, "")
			
			frmAtSaEstadoCivil.Show(0, Nothing)
		End If
	End Sub
	
	Private Sub MenuATV_SITFUNC_Click() Handles MenuATV_SITFUNC.Click
		If supVerificaAutorizacao(MenuATV_SITFUNC, "") Then
			supLePermissoesFuncao(MenuATV_SITFUNC)
			supLog(MenuATV_SITFUNC, "")
			
			frmSituacaoFuncional.Show(0, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' The exit menu unloads without an authorization check, the same way cmdSaida_Click does.
	''' </summary>
	Private Sub mnusaida_SSE_Click() Handles mnusaida_SSE.Click
		VB6Methods.Unload6(Me)
	End Sub
	
	''' <summary>
	''' Reads permissions for the help item and opens the application's help file through WinHelp.
	''' The return value is kept in glbErro, and there is no authorization check or log entry.
	''' </summary>
	Private Sub mnusobreajuda_SSE_Click() Handles mnusobreajuda_SSE.Click
		supLePermissoesFuncao(mnusobreajuda_SSE)
		glbErro = WinHelp(Me.hWnd, VB6Methods.App6.HelpFile, 3, 0)
	End Sub
	
	''' <summary>
	''' Authorization is checked and the access logged, with no permission read, before the report
	''' preview is shown. Errors appear as a translated critical message.
	''' </summary>
	Private Sub mnuSupVisualiza_SSE_Click() Handles mnuSupVisualiza_SSE.Click
		Dim objImpressao As New clsImpressao
		
		Try
			If Not supVerificaAutorizacao(mnuSupVisualiza_SSE, "") Then
				Exit Sub
			End If
			
			supLog(mnuSupVisualiza_SSE, "")
			
			objImpressao.ApresentaVisualizacaoRelatorio()
			
			objImpressao = Nothing
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub
	
	''' <summary>
	''' DateDiff6 with "d" counts whole days from now to glbDtExpiracao, so the result is negative
	''' only after the expiry day has passed. Expiry one day earlier gives -1 and ends the program.
	''' Expiry today gives 0, and the program keeps running.
	''' </summary>
	Private Sub timDataHora_Timer()
		Try
			If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
				supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
				' After ApplicationExit6, End stops execution at once, so no code after the
				' message runs.
				VB6Methods.ApplicationExit6()
				End
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Clicking either panel flips glbHabiltaConsultaDemAtivos, and exactly one of the two panels
	''' stays visible. When the flag is True, Demitidos is shown and Admitidos is hidden.
	''' </summary>
	Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
		Try
			Select Case parPanelName
				Case "Admitidos", "Demitidos"
					glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
					stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
					stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Writes the failing glbSQL and the current error number and text to the file numbered
	''' locFile. It then sets glbRelatorioCancelado so other code can see that something failed; it
	''' does not stop the caller.
	''' </summary>
	Private Sub subTrataErro()
		
		VB6FileMethods.FilePrintLine6(locFile, glbSQL)
		VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
		
		glbRelatorioCancelado = True
	End Sub

End Class
#End Region
