' Serves as the main MDI window of the personnel program. On load it fits itself to the screen,
' fills the status-bar panels and then calls CriaTabelas, which builds the PRIDEMEX tables and
' keys, seeds some of them and ends by calling CarregaTabelas. Most menu handlers follow one
' pattern: an optional supVerificaAutorizacao gate, then supLePermissoesFuncao, supLog and a
' modeless Show of a form. The mapping menus all open frmPRIDEMEXDePara and choose what it edits
' by writing the shared global glbItemSelect first. Every SQL statement is built in the shared
' global glbSQL and run by supCreateRecordset against glbDataBaseEmpresa, and glbPlataforma
' chooses the dialect.
Option Strict Off
Option Explicit On
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Empresa
Partial Friend Class mdiPrincipal
	Inherits SUControls.SUMdiForm
    ''' <summary>
    ''' Seeds the fixed code rows of PRIDEMEXEnte, PRIDEMEXEstadoCivil, PRIDEMEXGrauParentesco and
    ''' SUPREV2TipoRendimento. It runs on every start, so a row that already exists is inserted
    ''' again. It depends on the primary keys set up in CriaTabelas to reject those repeats, and
    ''' must be called only after that key step. The return value of each supCreateRecordset call is
    ''' ignored, so a failed row is skipped silently.
    ''' </summary>
    Private Sub CarregaTabelas()
        ' Each row is built in the global glbSQL over two lines and sent before the next row
        ' overwrites it. A new row must keep that build-then-call pairing, or the previous
        ' statement would be sent twice.
        glbSQL = " INSERT INTO PRIDEMEXEnte (cdEnte,dsEnte)"
        glbSQL = glbSQL & " values (1,'Prefeitura Municipal')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEnte (cdEnte,dsEnte)"
        glbSQL = glbSQL & " values (2,'Câmara Municipal')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEnte (cdEnte,dsEnte)"
        glbSQL = glbSQL & " values (3,'Instituto de Previdência')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEnte (cdEnte,dsEnte)"
        glbSQL = glbSQL & " values (4,'Fundo Previdenciário')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEnte (cdEnte,dsEnte)"
        glbSQL = glbSQL & " values (5,'SAAE')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEnte (cdEnte,dsEnte)"
        glbSQL = glbSQL & " values (6,'Fundação')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEnte (cdEnte,dsEnte)"
        glbSQL = glbSQL & " values (7,'SETEC')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        ' The estado civil rows go in as 1, 2, 6, 3, 4, 5, 7. The order has no effect on the
        ' result, because each row is identified by its cdEstadoCivil key and not by its position.
        glbSQL = " INSERT INTO PRIDEMEXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (1,'Solteira(o)')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (2,'Casada(o)')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (6,'Viúva(o)')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (3,'Desquitada(o)')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (4,'Divorciada(o)')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (5,'Separada(o)')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL = glbSQL & " values (7,'Amasiada(o)')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        ' cdGrupo is a single letter in each of these four rows, which matches the one-character
        ' column that CriaTabelas declares (VARCHAR(1) on platform 2, TEXT(1) otherwise).
        glbSQL = " INSERT INTO PRIDEMEXGrauParentesco (cdGrauParentesco,dsGrauParentesco,cdGrupo)"
        glbSQL = glbSQL & " values (1,'Agregada(o)','A')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXGrauParentesco (cdGrauParentesco,dsGrauParentesco,cdGrupo)"
        glbSQL = glbSQL & " values (2,'Esposa(o)','E')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXGrauParentesco (cdGrauParentesco,dsGrauParentesco,cdGrupo)"
        glbSQL = glbSQL & " values (3,'Filha(o)','F')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXGrauParentesco (cdGrauParentesco,dsGrauParentesco,cdGrupo)"
        glbSQL = glbSQL & " values (4,'Pai ou Mãe','P')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        ' The rendimento rows use codes 1 to 5 with no gaps, and each description is a fixed
        ' literal with no user input in the SQL.
        glbSQL = " INSERT INTO SUPREV2TipoRendimento (cdRendimento,dsRendimento)"
        glbSQL = glbSQL & " values (1,'Aposentadoria por Tempo de Contribuição')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO SUPREV2TipoRendimento (cdRendimento,dsRendimento)"
        glbSQL = glbSQL & " values (2,'Aposentadoria por Idade')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO SUPREV2TipoRendimento (cdRendimento,dsRendimento)"
        glbSQL = glbSQL & " values (3,'Aposentadoria por Invalidez')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO SUPREV2TipoRendimento (cdRendimento,dsRendimento)"
        glbSQL = glbSQL & " values (4,'Aposentadoria Compulsória')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO SUPREV2TipoRendimento (cdRendimento,dsRendimento)"
        glbSQL = glbSQL & " values (5,'Pensão por Morte')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
    End Sub
    ''' <summary>
    ''' Cancel takes the result of supMDIFormQueryUnload. Under the VB6 QueryUnload convention, a
    ''' nonzero Cancel stops the window from closing. UnloadMode is not read here, so every close
    ''' reason is treated alike.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            Cancel = supMDIFormQueryUnload()

        Catch erro As Exception

            ' supTrataErro receives the VB Err object, which Visual Basic fills when a Catch block
            ' runs, and not the caught exception variable erro.
            supTrataErro(Err, Nothing)

        End Try
    End Sub
	
	
	''' <summary>
	''' This handler has no supVerificaAutorizacao gate, so the form opens for any user who can
	''' click the menu. supLePermissoesFuncao runs before Show so that the permissions for this menu
	''' are read first.
	''' </summary>
	Private Sub MenuPridemexEnte_Click() Handles MenuPridemexEnte.Click
		Try
			
			supLePermissoesFuncao(MenuPridemexEnte)
			supLog(MenuPridemexEnte, "")
			' Show(0, Nothing) opens the form modeless, so the handler returns at once while the
			' form stays open.
			frmPridemexEnte.Show(0, Nothing)
			
		Catch erro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub MenuTpPrev_Click()
		
	End Sub
	Private Sub MenuCECAMMACA_Click() Handles MenuCECAMMACA.Click
		Try
			' A refused user leaves the handler before supLePermissoesFuncao and supLog run, so
			' this handler writes no log entry for a denied attempt.
			If Not supVerificaAutorizacao(MenuCECAMMACA, "") Then Exit Sub
			supLePermissoesFuncao(MenuCECAMMACA)
			supLog(MenuCECAMMACA, "")
			frmPridemexManutencao.Show(0, Nothing)
			
		Catch erro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' There is no Try block here, unlike MenuPridemexEnte_Click. An exception from these three
	''' calls therefore leaves the event handler and is not routed to supTrataErro.
	''' </summary>
	Private Sub MnuEsp02_CAM_Click() Handles MnuEsp02_CAM.Click
		supLePermissoesFuncao(MnuEsp02_CAM)
		supLog(MnuEsp02_CAM, "")
		frmPridemexOrgaoLotacao.Show(0, Nothing)
	End Sub
	Private Sub mnuEsp04_PRIDEMEX_Click() Handles mnuEsp04_PRIDEMEX.Click
		supLePermissoesFuncao(mnuEsp04_PRIDEMEX)
		supLog(mnuEsp04_PRIDEMEX, "")
		frmPridemexVerbas.Show(0, Nothing)
	End Sub
	''' <summary>
	''' Opens the form that maintains the grau instrução codes themselves. The mapping of those
	''' codes is reached through mnuEsp21 with glbItemSelect set to 5.
	''' </summary>
	Private Sub mnuEsp19_PRIDEMEX_Click() Handles mnuEsp19_PRIDEMEX.Click
		supLePermissoesFuncao(mnuEsp19_PRIDEMEX)
		supLog(mnuEsp19_PRIDEMEX, "")
		frmPridemexGrauInstrucao.Show(0, Nothing)
	End Sub
	Private Sub mnuEsp21_PRIDEMEX_Click() Handles mnuEsp21_PRIDEMEX.Click
		supLePermissoesFuncao(mnuEsp21_PRIDEMEX)
		supLog(mnuEsp21_PRIDEMEX, "")
		' glbItemSelect tells frmPRIDEMEXDePara which mapping to edit, so it must be set before Show.
		' The values used in this form are 1 vínculo, 2 estado civil, 3 tipo de empresa, 4 grau
		' parentesco, 5 grau instrução and 6 tipo de previdência.
		glbItemSelect = "5" 'Grau Instrução
		frmPRIDEMEXDePara.Show(0, Nothing)
	End Sub
	Private Sub mnuEsp22_PRIDEMEX_Click() Handles mnuEsp22_PRIDEMEX.Click
		supLePermissoesFuncao(mnuEsp22_PRIDEMEX)
		supLog(mnuEsp22_PRIDEMEX, "")
		' Mode 3 of frmPRIDEMEXDePara is chosen here, and it stays in glbItemSelect after Show
		' returns until another mapping menu writes a different value.
		glbItemSelect = "3"
		frmPRIDEMEXDePara.Show(0, Nothing)
	End Sub
	Private Sub mnuEsp23_PRIDEMEX_Click() Handles mnuEsp23_PRIDEMEX.Click
		supLePermissoesFuncao(mnuEsp23_PRIDEMEX)
		supLog(mnuEsp23_PRIDEMEX, "")
		glbItemSelect = "4" 'Grau Parentesco
		frmPRIDEMEXDePara.Show(0, Nothing)
	End Sub
	Private Sub MnuEsp24_PRIDEMEX_Click() Handles MnuEsp24_PRIDEMEX.Click
		supLePermissoesFuncao(MnuEsp24_PRIDEMEX)
		supLog(MnuEsp24_PRIDEMEX, "")
		' Mode 1 of the shared mapping form is chosen here. Each mapping handler writes
		' glbItemSelect on every click, so no earlier value carries over into the form it opens.
		glbItemSelect = "1"
		frmPRIDEMEXDePara.Show(0, Nothing)
	End Sub
	Private Sub mnuEsp05_PRIDEMEX_Click() Handles mnuEsp05_PRIDEMEX.Click
		supLePermissoesFuncao(mnuEsp05_PRIDEMEX)
		supLog(mnuEsp05_PRIDEMEX, "")
		' Opens the parametrização form with the same permission-and-log sequence and no
		' authorization gate.
		frmPridemexParametrizacao.Show(0, Nothing)
	End Sub
	Private Sub mnuEsp44_PRIDEMEX_Click() Handles mnuEsp44_PRIDEMEX.Click
		supLePermissoesFuncao(mnuEsp44_PRIDEMEX)
		supLog(mnuEsp44_PRIDEMEX, "")
		glbItemSelect = "6" 'Tipo de Previdência
		frmPRIDEMEXDePara.Show(0, Nothing)
	End Sub
	Private Sub mnuEventos_CAM_Click() Handles mnuEventos_CAM.Click
		' A new clsEventos object is created on each click, so no window state is kept between
		' clicks in this form.
		Dim objEventos As New SULibrary.clsEventos
		Try
			
			If Not supVerificaAutorizacao(mnuEventos_CAM, "") Then Exit Sub
			
			supLePermissoesFuncao(mnuEventos_CAM)
			supLog(mnuEventos_CAM, "")
			
			' When MostraJanela returns False the handler exits early, and the line that clears
			' objEventos is not reached on that path.
			If Not objEventos.MostraJanela Then Exit Sub
			
			objEventos = Nothing
			
		Catch erro As Exception
			' Errors here are shown to the user with supSMsgBox and the translated Err text, not
			' passed to supTrataErro like the other handlers.
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Only the event name "Saida" is acted on. Any other name raised by the button bar
            ' falls through the Select and does nothing.
            Select Case parEvento

                Case "Saida"
                    cmdSaida_Click()

            End Select

        Catch erro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
	
	''' <summary>
	''' This method has no Handles clause. In this form it is reached from
	''' mnuSupVisualiza_CAM_Click, which has already checked authorization and logged the same menu,
	''' so here the check and the supLog call run a second time for that click.
	''' </summary>
	Private Sub cmdVisualiza_Click()
        Dim objImpressao As New SULibrary.clsImpressao
		Try 
			If Not supVerificaAutorizacao(mnuSupVisualiza_CAM, "") Then Exit Sub
			supLog(mnuSupVisualiza_CAM, "")
            objImpressao.ApresentaVisualizacaoRelatorio()
            objImpressao = Nothing

        Catch erro As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub
	Private Sub cmdSaida_Click()
		Try
			
			' This is the same unload call that mnusaida_Click makes, so the button-bar "Saida"
			' event and the menu close the window the same way.
			VBLibrary.VB6Methods.Unload6(Me)
			
		Catch erro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Creates the PRIDEMEX tables and keys, seeds PRIDEMEXVinculo and PRIDEMEXNivelEscolad, and then calls
	''' CarregaTabelas. It runs on every load. Most steps create nothing when the object already
	''' exists; only the PRIDEMEX2 tables are checked first with AuditaBaseDados.
	''' </summary>
	Private Sub CriaTabelas()
		
		' Under On Error Resume Next, a runtime error in any statement moves on to the next one. A
		' CREATE TABLE or key step that fails because the object already exists therefore does not
		' stop the steps after it, which is what lets the method run on every load.
		On Error Resume Next
		
		' glbPlataforma chooses the dialect. With 2, columns are SMALLINT/VARCHAR and keys use
		' ALTER TABLE ... WITH NOCHECK ... PRIMARY KEY CLUSTERED ON [PRIMARY]. With 1, keys use
		' CREATE INDEX PrimaryKey ... WITH PRIMARY and the DAO TableDefs collection is refreshed.
		' Any other value uses INTEGER/TEXT columns and a plain ALTER TABLE ... ADD PRIMARY KEY.
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXInstalacao ("
			glbSQL = glbSQL & "cdEntePublico SMALLINT,"
			glbSQL = glbSQL & "Campo1 SMALLINT)"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXInstalacao ("
			glbSQL = glbSQL & "cdEntePublico INTEGER,"
			glbSQL = glbSQL & "Campo1 SMALLINT)"
		End If
		
		' The empty Then branch means a failed statement is simply passed over. Only a successful
		' statement on platform 1 refreshes TableDefs, so that the DAO table list includes the new
		' object before the next step runs.
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		' PRIDEMEXInstalacao2 holds six integer columns and a 50-character nmDiretorio. Like
		' PRIDEMEXInstalacao above, it gets no key step, so nothing limits how many rows it holds.
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXInstalacao2 ("
			glbSQL = glbSQL & "inQuebraLotacao SMALLINT,"
			glbSQL = glbSQL & "inCompostoCodigo SMALLINT,"
			glbSQL = glbSQL & "inCompostoDescricao SMALLINT,"
			glbSQL = glbSQL & "inCompostoAbreviado SMALLINT,"
			glbSQL = glbSQL & "inComMascara SMALLINT,"
			glbSQL = glbSQL & "cdPrefixoMatricula SMALLINT,"
			glbSQL = glbSQL & "nmDiretorio VARCHAR (50))"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXInstalacao2 ("
			glbSQL = glbSQL & "inQuebraLotacao INTEGER,"
			glbSQL = glbSQL & "inCompostoCodigo INTEGER,"
			glbSQL = glbSQL & "inCompostoDescricao INTEGER,"
			glbSQL = glbSQL & "inCompostoAbreviado INTEGER,"
			glbSQL = glbSQL & "inComMascara INTEGER,"
			glbSQL = glbSQL & "cdPrefixoMatricula INTEGER,"
			glbSQL = glbSQL & "nmDiretorio TEXT(50))"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		' On platform 2 cdLotacao is declared NOT NULL in the CREATE TABLE. The other dialects
		' leave the column unconstrained here and add only the primary key in the next step.
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXOrgaoLotacao ("
			glbSQL = glbSQL & "cdLotacao VARCHAR (50) NOT NULL,"
			glbSQL = glbSQL & "cdOrgao VARCHAR (50))"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXOrgaoLotacao ("
			glbSQL = glbSQL & "cdLotacao TEXT(50),"
			glbSQL = glbSQL & "cdOrgao TEXT(50))"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDatabase.TableDefs.Refresh()
		End If
		
		' The key on cdLotacao alone means each lotação maps to one cdOrgao, while one órgão can
		' have many lotações. For example, lotações 'A1' and 'A2' may both point to órgão '10',
		' but a second row for 'A1' is rejected.
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXOrgaoLotacao"
			glbSQL = glbSQL & "(cdLotacao) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXOrgaoLotacao WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXOrgaoLotacao PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdLotacao)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXOrgaoLotacao ADD PRIMARY KEY (cdLotacao)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		'CRIAÇÃO DE NOVAS
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXEnte ("
			' PRIDEMEXEnte receives the ente codes 1 to 7 that CarregaTabelas inserts at the end
			' of this method, so it and its key have to exist by then.
			glbSQL = glbSQL & "cdEnte SMALLINT NOT NULL,"
			glbSQL = glbSQL & "dsEnte VARCHAR(50))"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXEnte ("
			glbSQL = glbSQL & "cdEnte INTEGER,"
			glbSQL = glbSQL & "dsEnte TEXT(50))"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		' The key must be added after the CREATE TABLE above, because both the CREATE INDEX and
		' the ALTER TABLE forms need an existing table to act on.
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXEnte"
			glbSQL = glbSQL & "(cdEnte) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXEnte WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXEnte PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdEnte)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXEnte ADD PRIMARY KEY (cdEnte)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		' PRIDEMEXEnteTC has a composite key on (cdEnte, cdEnteTC). One cdEnte can therefore map to
		' several cdEnteTC values, but the same pair cannot be stored twice.
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXEnteTC ("
			glbSQL = glbSQL & "cdEnte SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdEnteTC SMALLINT NOT NULL)"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXEnteTC ("
			glbSQL = glbSQL & "cdEnte INTEGER,"
			glbSQL = glbSQL & "cdEnteTC INTEGER)"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXEnteTC"
			glbSQL = glbSQL & "(cdEnte,cdEnteTC) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXEnteTC WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXEnteTC PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdEnte,cdEnteTC)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXEnteTC ADD PRIMARY KEY (cdEnte,cdEnteTC)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXEstadoCivil ("
			' PRIDEMEXEstadoCivil follows the same single-key pattern as PRIDEMEXEnte.
			' CarregaTabelas later fills it with codes 1 to 7.
			glbSQL = glbSQL & "cdEstadoCivil SMALLINT NOT NULL,"
			glbSQL = glbSQL & "dsEstadoCivil VARCHAR(50))"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXEstadoCivil ("
			glbSQL = glbSQL & "cdEstadoCivil INTEGER,"
			glbSQL = glbSQL & "dsEstadoCivil TEXT(50))"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXEstadoCivil"
			glbSQL = glbSQL & "(cdEstadoCivil) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXEstadoCivil WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXEstadoCivil PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdEstadoCivil)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXEstadoCivil ADD PRIMARY KEY (cdEstadoCivil)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXEstadoCivilTC ("
			' PRIDEMEXEstadoCivilTC pairs a local estado civil code with a TC code. For example,
			' (2, 1) and (2, 3) can both be stored, but (2, 1) only once, because the key covers
			' both columns.
			glbSQL = glbSQL & "cdEstadoCivil SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdEstadoCivilTC SMALLINT NOT NULL)"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXEstadoCivilTC ("
			glbSQL = glbSQL & "cdEstadoCivil INTEGER,"
			glbSQL = glbSQL & "cdEstadoCivilTC INTEGER)"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXEstadoCivilTC"
			glbSQL = glbSQL & "(cdEstadoCivil,cdEstadoCivilTC) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXEstadoCivilTC WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXEstadoCivilTC PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdEstadoCivil,cdEstadoCivilTC)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXEstadoCivilTC ADD PRIMARY KEY (cdEstadoCivil,cdEstadoCivilTC)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXGrauParentesco ("
			' Besides the code and description, this table carries cdGrupo, a one-character column
			' that CarregaTabelas fills with letters such as 'F' for code 3.
			glbSQL = glbSQL & "cdGrauParentesco SMALLINT NOT NULL,"
			glbSQL = glbSQL & "dsGrauParentesco VARCHAR(50),"
			glbSQL = glbSQL & "cdGrupo VARCHAR(1))"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXGrauParentesco ("
			glbSQL = glbSQL & "cdGrauParentesco INTEGER,"
			glbSQL = glbSQL & "dsGrauParentesco TEXT(50),"
			glbSQL = glbSQL & "cdGrupo TEXT(1))"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXGrauParentesco"
			glbSQL = glbSQL & "(cdGrauParentesco) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXGrauParentesco WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXGrauParentesco PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdGrauParentesco)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXGrauParentesco ADD PRIMARY KEY (cdGrauParentesco)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXGrauDependencia ("
			' Both columns form the key, so one cdGrauDependencia can list several
			' cdGrauParentesco values. For example, (1, 2) and (1, 3) can coexist, but a repeated
			' (1, 2) is rejected.
			glbSQL = glbSQL & "cdGrauDependencia SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdGrauParentesco SMALLINT NOT NULL)"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXGrauDependencia ("
			glbSQL = glbSQL & "cdGrauDependencia INTEGER,"
			glbSQL = glbSQL & "cdGrauParentesco INTEGER)"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXGrauDependencia"
			glbSQL = glbSQL & "(cdGrauDependencia,cdGrauParentesco) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXGrauDependencia WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXGrauDependencia PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdGrauDependencia,cdGrauParentesco)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXGrauDependencia ADD PRIMARY KEY (cdGrauDependencia,cdGrauParentesco)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXTipoEmpresa ("
			' The key covers the pair (cdTipoEmpresa, cdTipoEnte), so one tipo de empresa can be
			' linked to several tipos de ente, but each pair appears at most once.
			glbSQL = glbSQL & "cdTipoEmpresa SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdTipoEnte SMALLINT NOT NULL)"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXTipoEmpresa ("
			glbSQL = glbSQL & "cdTipoEmpresa INTEGER,"
			glbSQL = glbSQL & "cdTipoEnte INTEGER)"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXTipoEmpresa"
			glbSQL = glbSQL & "(cdTipoEmpresa,cdTipoEnte) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXTipoEmpresa WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXTipoEmpresa PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTipoEmpresa,cdTipoEnte)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXTipoEmpresa ADD PRIMARY KEY (cdTipoEmpresa,cdTipoEnte)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXTipoPrevidencia ("
			' The key covers both columns, so one cdTipoPrevidencia can map to several
			' cdTipoPrevidenciaTC values without duplicating any single pair.
			glbSQL = glbSQL & "cdTipoPrevidencia SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdTipoPrevidenciaTC SMALLINT NOT NULL)"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXTipoPrevidencia ("
			glbSQL = glbSQL & "cdTipoPrevidencia INTEGER,"
			glbSQL = glbSQL & "cdTipoPrevidenciaTC INTEGER)"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXTipoPrevidencia"
			glbSQL = glbSQL & "(cdTipoPrevidencia,cdTipoPrevidenciaTC) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXTipoPrevidencia WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXTipoPrevidencia PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTipoPrevidencia,cdTipoPrevidenciaTC)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXTipoPrevidencia ADD PRIMARY KEY (cdTipoPrevidencia,cdTipoPrevidenciaTC)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXVinculo ("
			' PRIDEMEXVinculo is keyed on cdVinculo alone. The seed rows below must therefore keep
			' distinct codes, or the repeated one is rejected.
			glbSQL = glbSQL & "cdVinculo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "dsVinculo VARCHAR(50))"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXVinculo ("
			glbSQL = glbSQL & "cdVinculo INTEGER,"
			glbSQL = glbSQL & "dsVinculo TEXT(50))"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDatabase.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXVinculo"
			glbSQL = glbSQL & "(cdVinculo) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXVinculo WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXVinculo PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdVinculo)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXVinculo ADD PRIMARY KEY (cdVinculo)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
        End If

        ' The PRIDEMEXVinculo seeds come after its primary key, so on later starts the database
        ' rejects rows whose codes are already there. The codes have gaps (10–14, 21–23, 25–32,
        ' 41, 81, 91, 92), and the mapping tables refer to these exact values.
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (10,'Trabalhador Urbano - CLT')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (11,'Hora Aula Estatutária')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (12,'Hora Aula - CLT')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (13,'Temporário - CLT')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (14,'Estagiário - Temporário - Outros')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (21,'Estatutário - Efetivo - Mensalista - Prev. Própria')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (22,'Estatutário - Efetivo - INSS')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (23,'Avulso')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (25,'Estatutário - Em Comissão - INSS')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (26,'Estatutário - Em Comissão - Prev. Própria')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (27,'Estável - Constituição 10/88 - INSS')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (28,'Estável - Constituição 10/88 - Prev. Própria')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (29,'Comissionado - De Outras Instituições - INSS')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (30,'Comissionado - De Outras Instituições - Prev. Própria')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (31,'Cargo Eletivo - INSS')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (32,'Cargo Eletivo - Prev. Própria')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (41,'Prestador de Serviço - Autônomo')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (81,'Aposentado')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (91,'Pensionista')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXVinculo (cdVinculo, dsVinculo)"
        glbSQL = glbSQL & " values (92,'Pensionista Judicial')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        'CRiação das tabelas para DePara 
        If Not AuditaBaseDados("GP", "PRIDEMEX2Vinculo", " ", " ", 0) Then
            ' This block runs only when AuditaBaseDados("GP", "PRIDEMEX2Vinculo", ...) returns False.
            ' Unlike the tables above, the PRIDEMEX2 mapping tables are created only after that
            ' check.
            If glbPlataforma = 2 Then
                'Campos(s)
                glbSQL = "CREATE TABLE PRIDEMEX2Vinculo ("
                glbSQL = glbSQL & "cdVinculo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVinculoPridemex SMALLINT)"
            Else
                'Campos(s)
                glbSQL = "CREATE TABLE PRIDEMEX2Vinculo ("
                glbSQL = glbSQL & "cdVinculo INTEGER,"
                glbSQL = glbSQL & "cdVinculoPridemex INTEGER)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The key on cdVinculo alone means each local vínculo code maps to at most one
            ' cdVinculoPridemex. For example, local code 5 mapped to 21 can be stored once, and a
            ' second mapping for code 5 is rejected.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEX2Vinculo"
                glbSQL = glbSQL & "(cdVinculo) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE PRIDEMEX2Vinculo WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEX2Vinculo PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdVinculo)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE PRIDEMEX2Vinculo ADD PRIMARY KEY (cdVinculo)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXNivelEscolad ("
			' PRIDEMEXNivelEscolad uses the same code-plus-description shape as PRIDEMEXVinculo,
			' and the nível rows are inserted after its key step below.
			glbSQL = glbSQL & "cdNivel SMALLINT NOT NULL,"
			glbSQL = glbSQL & "dsNivel VARCHAR(50))"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXNivelEscolad ("
			glbSQL = glbSQL & "cdNivel INTEGER,"
			glbSQL = glbSQL & "dsNivel TEXT(50))"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDatabase.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXNivelEscolad"
			glbSQL = glbSQL & "(cdNivel) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXNivelEscolad WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXNivelEscolad PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdNivel)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXNivelEscolad ADD PRIMARY KEY (cdNivel)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
        End If

        ' The PRIDEMEXNivelEscolad seeds run after the primary key step, for the same reason as the
        ' PRIDEMEXVinculo rows. Codes 1 to 9 are stored without gaps.
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (1,'Analfabeto')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (2,'Até a 4ª série incompleta do 1º grau')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (3,'Com a 4ª série completa do 1º grau')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (4,'Da 5ª a 8ª do 1º grau')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (5,'Primeiro Grau Completo')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (6,'Segundo Grau incompleto')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (7,'Segundo Grau completo')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (8,'Superior Incompleto')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        glbSQL = " INSERT INTO PRIDEMEXNivelEscolad (cdNivel, dsNivel)"
        glbSQL = glbSQL & " values (9,'Superior Completo')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma)
        'CRiação das tabelas para DePara 
        If Not AuditaBaseDados("GP", "PRIDEMEX2NivelEscola", " ", " ", 0) Then
            ' Like PRIDEMEX2Vinculo, this mapping table is built only when AuditaBaseDados returns
            ' False for its name. It is keyed on cdNivelEscola alone, so each local nível maps to
            ' one PRIDEMEX nível.
            If glbPlataforma = 2 Then
                'Campos(s)
                glbSQL = "CREATE TABLE PRIDEMEX2NivelEscola ("
                glbSQL = glbSQL & "cdNivelEscola SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdNivelEscolaPridemex SMALLINT)"
            Else
                'Campos(s)
                glbSQL = "CREATE TABLE PRIDEMEX2NivelEscola ("
                glbSQL = glbSQL & "cdNivelEscola INTEGER,"
                glbSQL = glbSQL & "cdNivelEscolaPridemex INTEGER)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEX2NivelEscola"
                glbSQL = glbSQL & "(cdNivelEscola) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE PRIDEMEX2NivelEscola WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEX2NivelEscola PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdNivelEscola)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE PRIDEMEX2NivelEscola ADD PRIMARY KEY (cdNivelEscola)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXVerbas ("
			' PRIDEMEXVerbas is keyed by the pair (cdTipo, cdVerba), so one verba can appear under
			' several tipos. inOperacao and inValor hold one character each.
			glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
			glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
			glbSQL = glbSQL & "inOperacao VARCHAR (1),"
			glbSQL = glbSQL & "inValor VARCHAR (1))"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXVerbas ("
			glbSQL = glbSQL & "cdTipo INTEGER,"
			glbSQL = glbSQL & "cdVerba INTEGER,"
			glbSQL = glbSQL & "inOperacao  TEXT(1),"
			glbSQL = glbSQL & "inValor  TEXT(1))"
		End If
		
		' No seed rows follow for PRIDEMEXVerbas. It is created empty and filled elsewhere,
		' through the verbas form opened by mnuEsp04_PRIDEMEX.
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 1 Then
			glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXVerbas"
			glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
		ElseIf glbPlataforma = 2 Then 
			glbSQL = "ALTER TABLE PRIDEMEXVerbas WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXVerbas PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdTipo, cdVerba)"
			glbSQL = glbSQL & " ON [PRIMARY]"
		Else
			glbSQL = "ALTER TABLE PRIDEMEXVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
		End If
		
		If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		If glbPlataforma = 2 Then
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXCadastro ("
			' One row is kept per (cdMatricula, sqContrato) pair. For example, matricula 1500 with
			' contratos 1 and 2 gives two rows, each with its own CdPessoa and DtIniPrevPropria.
			glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
			glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
			glbSQL = glbSQL & "CdPessoa float NOT NULL ,"
			glbSQL = glbSQL & "DtIniPrevPropria DATETIME NOT NULL )"
		Else
			'Campos(s)
			glbSQL = "CREATE TABLE PRIDEMEXCadastro ("
			glbSQL = glbSQL & "cdMatricula LONG,"
			glbSQL = glbSQL & "sqContrato INTEGER,"
			glbSQL = glbSQL & "CdPessoa DOUBLE,"
			glbSQL = glbSQL & "DtIniPrevPropria DATETIME)"
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
		ElseIf glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
        ' The branches here test platform 2 before platform 1, but they produce the same three key
        ' forms as the other tables, and any other value still uses ALTER TABLE ... ADD PRIMARY
        ' KEY.
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE PRIDEMEXCadastro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_PRIDEMEXCadastro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        ElseIf glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON PRIDEMEXCadastro"
            glbSQL = glbSQL & "(cdMatricula, sqContrato) WITH PRIMARY"
        Else
            glbSQL = "ALTER TABLE PRIDEMEXCadastro ADD PRIMARY KEY (cdMatricula, sqContrato)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDB, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

		' This must be the last step, because the inserts in CarregaTabelas need PRIDEMEXEnte,
		' PRIDEMEXEstadoCivil and PRIDEMEXGrauParentesco and their keys to exist.
		CarregaTabelas()
	End Sub
	Private Sub MDIForm_Load()
		Try
				
				' The hourglass covers the sizing, menu and caption setup below and is reset
				' before CriaTabelas runs.
				VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				
				Me.Top = 0
				Me.Left = 0
				Me.Width = VBLibrary.VB6Methods.Screen6.Width
                ' The height passed is the screen height plus 160, converted with CInt.
                ' supFormHeight receives that value, while Top and Left are pinned to 0 and the
                ' width matches the screen.
                supFormHeight(Me, CInt(160 + VBLibrary.VB6Methods.Screen6.Height))


                Call subGravaMenusEspecificos()
				
                glbnmSistema = "GPcetil - Gestão de Pessoal"
                ' The executable name is compared in upper case, so the test matches "GP" whatever
                ' the case of the file name.
                If UCase(VBLibrary.VB6Methods.App6.EXEName) = "GP" Then 'Pegar nome da Empresa
                    ' When running as GP, the caption set on the form is copied into glbCaption.
                    ' In this branch glbDtRef is not read, so the DataRef panel shows whatever
                    ' glbDtRef already holds.
                    glbCaption = Me.Caption
                    glbNomeEmpresa = LeNomeEmpresa("Empresa")
                Else
                    ' In any other executable the form takes its caption from glbCaption, and the
                    ' reference date is loaded with LeDataReferencia before it is shown in the
                    ' status bar.
                    Me.Caption = glbCaption
                    glbNomeEmpresa = LeNomeEmpresa("Empresa")
                    glbDtRef = LeDataReferencia()
                End If

                ' Starting from 0 shows the Admitidos panel and hides Demitidos. stbMDI_PanelClick
                ' flips this flag and the two panels together from this state.
                glbHabiltaConsultaDemAtivos = 0
                Me.stbMDI.Panels.Item("Admitidos").Visible = True
                Me.stbMDI.Panels.Item("Demitidos").Visible = False

                ' The panel shows the reference date as a two-digit month and four-digit year,
                ' with no day.
                Me.stbMDI.Panels.Item("DataRef").Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

                ' The pointer is restored here, so the table creation and seeding in CriaTabelas
                ' run with the normal pointer.
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

			'Cria Tabelas
			CriaTabelas()
			
		Catch erro As Exception
			' CriaTabelas resumes past its own runtime errors, so only an error in the setup steps
			' above reaches this handler.
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub MDIForm_Unload(ByRef Cancel As Short)
		
		' On Error Resume Next lets every close below be attempted, even if an earlier one raises
		' an error.
		On Error Resume Next
		
		' glbUsuarioXXX is closed only on platform 1. The two database objects are closed on every
		' platform, and only when they are not Nothing.
		If glbPlataforma = 1 Then glbUsuarioXXX.Close()
        If Not glbDataBaseEmpresa Is Nothing Then glbDataBaseEmpresa.Close()
        If Not glbDatabase Is Nothing Then glbDatabase.Close()
		
		' Clearing glbHierarquiaMenus drops the form's reference to the menu hierarchy when the
		' window unloads.
		glbHierarquiaMenus = Nothing
		
	End Sub
	Private Sub menuEsp4_PRIDEMEX_Click() Handles menuEsp4_PRIDEMEX.Click
		supLePermissoesFuncao(menuEsp4_PRIDEMEX)
		supLog(menuEsp4_PRIDEMEX, "")
		' Opens the generation form with the common permission-and-log sequence and no
		' authorization gate or error handler.
		frmPridemexGera.Show(0, Nothing)
	End Sub
	
	Private Sub MenuTE_CAM_Click() Handles MenuTE_CAM.Click
		supLePermissoesFuncao(MenuTE_CAM)
		supLog(MenuTE_CAM, "")
		' The grau parentesco maintenance form opens here. Its mapping is reached through mnuEsp23
		' with glbItemSelect set to 4.
		frmPridemexGrauParentesco.Show(0, Nothing)
	End Sub
	Private Sub MenuTT_PRIDEMEX_Click() Handles MenuTT_PRIDEMEX.Click
		supLePermissoesFuncao(MenuTT_PRIDEMEX)
		supLog(MenuTT_PRIDEMEX, "")
		' The vínculo maintenance form opens here. Its mapping is reached through MnuEsp24 with
		' glbItemSelect set to 1.
		frmPridemexVinculo.Show(0, Nothing)
		
	End Sub
	Private Sub mnuEsp13_Click() Handles mnuEsp13.Click
		Try
			
			supLePermissoesFuncao(mnuEsp13)
			supLog(mnuEsp13, "")
			' This opens the estado civil table form itself, while mnuEsp14 below opens the
			' mapping of those codes.
			frmPRIDEMEXEstadoCivil.Show(0, Nothing)
			
		Catch erro As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mnuEsp14_Click() Handles mnuEsp14.Click
		Try
			
			supLePermissoesFuncao(mnuEsp14)
			supLog(mnuEsp14, "")
			' Mode 2 of frmPRIDEMEXDePara is the estado civil mapping, written to glbItemSelect
			' before Show so the form can read it.
			glbItemSelect = "2"
			frmPRIDEMEXDePara.Show(0, Nothing)
			
		Catch erro As Exception
			supTrataErro(Err, Nothing)
		End Try

    End Sub
    Private Sub mnusaida_Click() Handles mnusaida.Click
        Try

            ' This makes the same unload call as cmdSaida_Click, with the same error routing to
            ' supTrataErro.
            VBLibrary.VB6Methods.Unload6(Me)

        Catch erro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

	
	Private Sub mnusobreajuda_CAM_Click() Handles mnusobreajuda_CAM.Click
		supLePermissoesFuncao(mnusobreajuda_CAM)
		' The value returned by WinHelp is stored in glbErro and not checked here. Unlike the
		' other menus, this one makes no supLog call.
		glbErro = WinHelp(Me.hWnd, VBLibrary.VB6Methods.App6.HelpFile, 3, 0)
	End Sub
	
	Private Sub mnusobresobre_CAM_Click() Handles mnusobresobre_CAM.Click
		' The authorization check and the permission read each run twice on the path to the Sobre
		' window. objSobre is created only after both checks return True.
		If supVerificaAutorizacao(mnusobresobre_CAM, "") Then
			supLePermissoesFuncao(mnusobresobre_CAM)
			If supVerificaAutorizacao(mnusobresobre_CAM, "") Then
				supLePermissoesFuncao(mnusobresobre_CAM)
				
				Dim objSobre As New SULibrary.clsSobre
				
				Try
					
					supLog(mnusobresobre_CAM, "")
					objSobre.MostraJanelaSobre()
					objSobre = Nothing
					
				Catch erro As Exception
					supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
				End Try
			End If
		End If
	End Sub
	
	Private Sub mnuSupVisualiza_CAM_Click() Handles mnuSupVisualiza_CAM.Click
		' When authorization fails, nothing is logged and cmdVisualiza_Click is not called.
		If supVerificaAutorizacao(mnuSupVisualiza_CAM, "") Then
			supLePermissoesFuncao(mnuSupVisualiza_CAM)
			supLog(mnuSupVisualiza_CAM, "")
			
			cmdVisualiza_Click()
		End If
		
	End Sub
	
	Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
		Try
			
			Select Case parPanelName
				Case "Admitidos", "Demitidos"
                    ' Each click on either panel flips the flag. Starting from the 0 set in
                    ' MDIForm_Load, one click makes it true, which hides Admitidos and shows
                    ' Demitidos, and a second click restores the first state.
                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                    ' The two Visible settings are always opposite, so exactly one of the two
                    ' panels is shown after any click.
                    Me.stbMDI.Panels.Item("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    Me.stbMDI.Panels.Item("Demitidos").Visible = glbHabiltaConsultaDemAtivos
            End Select

        Catch erro As Exception
			supTrataErro(Err, Nothing)
		End Try
    End Sub

End Class
