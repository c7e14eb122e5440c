' Main MDI window for the Sisprev screens. Its menu handlers share one gate:
' supVerificaAutorizacao must approve the menu item, then supLePermissoesFuncao loads that item's
' permissions, supLog records the access, and only then is the target form shown. Several handlers
' open the same mapping form, frmSisprevDePara, each in a different mode set through
' glfIdTipoFormulario. On load the window sizes itself to the screen, sets captions and status-bar
' panels from glb-prefixed globals shared with the rest of the program, and finally calls
' CriaTabelas. CriaTabelas builds each statement in glbSQL, creates any missing Sisprev tables
' with their primary keys, and seeds default category rows; unload closes the global database
' objects.
Imports GP.Comum.clsConstantes
Imports SUControls
Imports SULibrary


Partial Friend Class mdiPrincipal
Inherits SUMdiForm
#Region " Windows Form Designer generated code "

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

#End Region

	Private Sub MenuEC_Click()


	End Sub

	''' <summary>
	''' Lets the shared routine supMDIFormQueryUnload decide whether the main window may close. Its
	''' result goes into Cancel, and by the VB form convention a nonzero Cancel stops the unload.
	''' </summary>
	Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		Try
			' Cancel is ByRef, so the value assigned here is handed back to the caller.
			Cancel = supMDIFormQueryUnload
		Catch objException As System.Exception
			' On failure the error is reported through supTrataErro with the VB Err object, and
			' Cancel keeps whatever value it had on entry.
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Opens the cargo/professor screen. This handler shows the common gate that most menu handlers
	''' here repeat: authorize, load permissions, log, show.
	''' </summary>
	Private Sub MenuCARPRO_SISP_Click() Handles MenuCARPRO_SISP.Click
		
			' When authorization is refused nothing else runs, so no permissions are loaded, no
			' log entry is written and no form is opened.
			If supVerificaAutorizacao(MenuCARPRO_SISP, "") Then
				supLePermissoesFuncao((MenuCARPRO_SISP))
				supLog(MenuCARPRO_SISP, "")
				' In the VB Show convention a mode of 0 is modeless, so the handler returns at
				' once and the form stays open next to the MDI window.
				frmSisprevCargoProfessor.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub

	''' <summary>
	''' Opens the shared mapping form in its marital-status mode.
	''' </summary>
	Private Sub MenuDPECGPEC_SISP_Click() Handles MenuDPECGPEC_SISP.Click


		' A new instance is created on every click, so each click can open another mapping window.
		' When authorization is refused, the instance is simply never shown.
		Dim objDePara As New frmSisprevDePara

			If supVerificaAutorizacao(MenuDPECGPEC_SISP, "") Then
				supLePermissoesFuncao((MenuDPECGPEC_SISP))
				supLog(MenuDPECGPEC_SISP, "")

				' The mode is assigned before Show, so it is already in place when the form is
				' displayed. The enum value chooses which pair of codes the form maps.
				objDePara.glfIdTipoFormulario = frmSisprevDePara.EnumTipoDePara.EstadoCivil_EstadoCivil
				objDePara.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub

	''' <summary>
	''' Opens the shared mapping form in its kinship / dependency-relation mode, using the same
	''' create-then-set-mode-then-show order as the other mapping handlers.
	''' </summary>
	Private Sub menuDPPRD_SISP_Click() Handles menuDPPRD_SISP.Click


		Dim objDePara As New frmSisprevDePara

			If supVerificaAutorizacao(menuDPTBTA_SISP, "") Then
				supLePermissoesFuncao((menuDPTBTA_SISP))
				supLog(menuDPTBTA_SISP, "")


				' The mode must be assigned before Show, as in the other mapping handlers.
				objDePara.glfIdTipoFormulario = frmSisprevDePara.EnumTipoDePara.Parentesco_RelacaoDependencia
				objDePara.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub

	''' <summary>
	''' Opens the shared mapping form in its contract-situation / category-identifier mode.
	''' </summary>
	Private Sub MenuDPSTIC_SISP_Click() Handles MenuDPSTIC_SISP.Click


		Dim objDePara As New frmSisprevDePara

			If supVerificaAutorizacao(MenuDPSTIC_SISP, "") Then
				supLePermissoesFuncao((MenuDPSTIC_SISP))
				supLog(MenuDPSTIC_SISP, "")

				' The SituacaoContrato_IdentificadorCategoria mode matches the table
				' SisprevSitContrxIdentCat, which CriaTabelas keys on both codes.
				objDePara.glfIdTipoFormulario = frmSisprevDePara.EnumTipoDePara.SituacaoContrato_IdentificadorCategoria
				objDePara.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub

	''' <summary>
	''' Opens the shared mapping form in its benefit-type / retirement-type mode.
	''' </summary>
	Private Sub menuDPTBTA_SISP_Click() Handles menuDPTBTA_SISP.Click


		Dim objDePara As New frmSisprevDePara

			If supVerificaAutorizacao(menuDPTBTA_SISP, "") Then
				supLePermissoesFuncao((menuDPTBTA_SISP))
				supLog(menuDPTBTA_SISP, "")

				' Tipobeneficio_TipoAposentadoria pairs with the table
				' SisprevTipoBenefxTipoAposentadoriaGP, which has a composite key of both codes.
				objDePara.glfIdTipoFormulario = frmSisprevDePara.EnumTipoDePara.Tipobeneficio_TipoAposentadoria
				objDePara.Show(0, Nothing)
			End If

		Exit Sub
	End Sub

	''' <summary>
	''' Opens the shared mapping form in its public/private company-type mode.
	''' </summary>
	Private Sub MenuDPTEGPPP_SISP_Click() Handles MenuDPTEGPPP_SISP.Click


		Dim objDePara As New frmSisprevDePara
		

			If supVerificaAutorizacao(MenuDPTEGPPP_SISP, "") Then
				supLePermissoesFuncao((MenuDPTEGPPP_SISP))
				supLog(MenuDPTEGPPP_SISP, "")

				' This mode matches SisprevTipoEmpresaGPPublicaPrivada. That table is keyed on
				' cdTipoEmpresaGP alone, so each company type holds a single public/private
				' indicator.
				objDePara.glfIdTipoFormulario = frmSisprevDePara.EnumTipoDePara.TipoEmpresaGP_Publica_privada
				objDePara.Show(0, Nothing)
			End If

		Exit Sub
	End Sub

	''' <summary>
	''' Opens the shared mapping form in its payment-type / payment-modality mode.
	''' </summary>
	Private Sub MenuDPTPM_SISP_Click() Handles MenuDPTPM_SISP.Click

		Dim objDePara As New frmSisprevDePara

			If supVerificaAutorizacao(MenuDPTPM_SISP, "") Then
				supLePermissoesFuncao((MenuDPTPM_SISP))
				supLog(MenuDPTPM_SISP, "")

				objDePara.glfIdTipoFormulario = frmSisprevDePara.EnumTipoDePara.TipoPagamento_ModalidadePagamento
				objDePara.Show(0, Nothing)
			End If

		Exit Sub
	End Sub

	''' <summary>
	''' Opens the category-identifier screen through the common gate. SisprevIdentificadorCategoria
	''' is the table that CriaTabelas seeds with codes 1 to 5 when it is empty.
	''' </summary>
	Private Sub MenuIDENTCAT_SISP_Click() Handles MenuIDENTCAT_SISP.Click
		
			If supVerificaAutorizacao(MenuIDENTCAT_SISP, "") Then
				supLePermissoesFuncao((MenuIDENTCAT_SISP))
				supLog(MenuIDENTCAT_SISP, "")
				' frmIdentificadorCategoria is used through its default instance, not created with
				' New, so repeated clicks show that single instance again.
				frmIdentificadorCategoria.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub

	Private Sub menuMA_SISP_Click()
		
			If supVerificaAutorizacao(MenuIDENTCAT_SISP, "") Then
				supLePermissoesFuncao((MenuIDENTCAT_SISP))
				supLog(MenuIDENTCAT_SISP, "")
				frmIdentificadorCategoria.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub

	''' <summary>
	''' Opens the verbas screen through the common gate. Like frmIdentificadorCategoria, the form is
	''' used through its default instance.
	''' </summary>
	Private Sub MenuSISVERBAS_SISP_Click() Handles MenuSISVERBAS_SISP.Click
		
			If supVerificaAutorizacao( MenuSISVERBAS_SISP , "") Then
				supLePermissoesFuncao( MenuSISVERBAS_SISP )
				supLog( MenuSISVERBAS_SISP , "")
				frmSisprevVerbas.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub
	''' <summary>
	''' Opens the gratification verbas screen through the authorize, permissions, log, show
	''' sequence.
	''' </summary>
	Private Sub MenuVerbasGratl_SISP_Click() Handles MenuVerbasGratl_SISP.Click

        If supVerificaAutorizacao(MenuSISVERBAS_SISP, "") Then
            supLePermissoesFuncao(MenuSISVERBAS_SISP)
            supLog(MenuSISVERBAS_SISP, "")
            frmSisprevVerbasGrat.Show(0, Nothing)
        End If

        Exit Sub
    End Sub

	''' <summary>
	''' Opens the events window through clsEventos, not through a form. This handler uses early
	''' exits in place of a nested If.
	''' </summary>
	Private Sub mnuEventos_SISP_Click() Handles mnuEventos_SISP.Click


		' The clsEventos object is created before the authorization check, so it is built even
		' when access is refused.
		Dim objEvento As New clsEventos

		Try
			' A refused authorization leaves the handler at once, before permissions are loaded or
			' the access is logged.
			If Not supVerificaAutorizacao(mnuEventos_SISP, "") Then Exit Sub
			supLePermissoesFuncao(mnuEventos_SISP)
			supLog(mnuEventos_SISP, "")

			' MostraJanela's Boolean result decides the next step. On False the handler returns
			' before it clears the reference.
			If Not objEvento.MostraJanela Then Exit Sub
			objEvento = Nothing

		Catch objException As System.Exception
			' The error is translated by supRetornaErroTraduzido and shown in a critical message
			' box; it is not passed to supTrataErro as the form-level handlers do.
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
	End Sub

	Private Sub mnusobresobre_Click()

	End Sub

	Private Sub MenuEC_SI_Click()

	End Sub

	''' <summary>
	''' Receives named actions from the button bar as plain strings.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try
			' The Select matches "Saida" exactly as written. Any other event name falls through
			' and is silently ignored.
			Select Case parEvento
				Case "Saida"
					cmdSaida_Click()
			End Select
			Exit Sub
		Catch objException As System.Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
	End Sub

	''' <summary>
	''' Closes the main window through the VB6 compatibility Unload6 helper. Unload6 goes through
	''' the form's unload handling rather than disposing the form directly.
	''' </summary>
	Private Sub cmdSaida_Click()
		Try
			VBLibrary.VB6Methods.Unload6(Me)
		Catch objException As System.Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

    ''' <summary>
    ''' Creates each missing Sisprev table and then gives it a primary key, picking SQL syntax by
    ''' glbPlataforma: value 2 uses NOT NULL SMALLINT columns and a clustered constraint, value 1
    ''' uses text/integer columns, CREATE INDEX ... WITH PRIMARY and a DAO TableDefs refresh, and
    ''' any other value uses a plain ALTER TABLE ADD PRIMARY KEY. Because On Error Resume Next is in
    ''' force, a failing statement never stops the routine, and every later block is still tried. A
    ''' block runs only when AuditaBaseDados returns False for its table name, and the seeding at
    ''' the end runs on every call.
    ''' </summary>
    Private Sub CriaTabelas()
        '''A Base nao existindo, vai cria-la, caso exista, vai atualizar suas tabelas..........................
        ' Atualiza Tabelas
        On Error Resume Next

        'Tabelas das Releases


        'TABELA SisprevCargosGPxProfessor
        If Not AuditaBaseDados("GP", "SisprevCargosGPxProfessor", " ", " ", 0) Then

            ' Column types follow the platform: SMALLINT NOT NULL when glbPlataforma is 2, and a
            ' nullable Integer otherwise.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevCargosGPxProfessor  ("
                glbSQL = glbSQL & "cdCargoGP Smallint NOT NULL )"
            Else
                glbSQL = "CREATE TABLE SisprevCargosGPxProfessor ("
                glbSQL = glbSQL & "cdCargoGP Integer)"
            End If
            ' Only the TableDefs refresh depends on whether the create succeeded. The key
            ' statement below is built and sent in either case.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    ' Only platform 1 refreshes TableDefs, which makes the DAO collection list the
                    ' newly created table.
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The key is added only after the CREATE has been sent, because both ALTER TABLE and
            ' CREATE INDEX need the table to exist already.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevCargosGPxProfessor WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevCargosGPxProfessor PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdCargoGP)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevCargosGPxProfessor"
                glbSQL = glbSQL & "(cdCargoGP) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE SisprevCargosGPxProfessor ADD PRIMARY KEY (cdCargoGP)"
            End If

            ' The key statement goes through the same supCreateRecordset call as the CREATE, with
            ' a different option value. Its failure is ignored, apart from skipping the refresh.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If


        '********************************************************************
        'TABELA SisprevIdentificadorCategoria
        If Not AuditaBaseDados("GP", "SisprevIdentificadorCategoria", " ", " ", 0) Then

            ' Code plus a 30-character description. Platform 2 declares both columns NOT NULL, and
            ' the other platforms leave them nullable.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevIdentificadorCategoria  ("
                glbSQL = glbSQL & "cdIdentificadorCategoria SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsIdentificadorCategoria VARCHAR(30) NOT NULL)"
            Else
                glbSQL = "CREATE TABLE SisprevIdentificadorCategoria  ("
                glbSQL = glbSQL & "cdIdentificadorCategoria INTEGER,"
                glbSQL = glbSQL & "dsIdentificadorCategoria TEXT(30))"
            End If
            ' Same create-then-refresh step as the first block; a failure just leaves the refresh
            ' out.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The key on cdIdentificadorCategoria stops the seed codes 1 to 5 inserted at the end
            ' of this routine from being added twice.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevIdentificadorCategoria  WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevIdentificadorCategoria PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdIdentificadorCategoria)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevIdentificadorCategoria "
                glbSQL = glbSQL & "(cdIdentificadorCategoria) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE SisprevIdentificadorCategoria  ADD PRIMARY KEY (cdIdentificadorCategoria)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
        '*********************************************************************
        'tabela SisprevParametros

        If Not AuditaBaseDados("GP", "SisprevParametros", " ", " ", 0) Then

            ' Single-column table. Its key means each nrNivelOrganograma value can be stored only
            ' once.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevParametros ("
                glbSQL = glbSQL & "nrNivelOrganograma SMALLINT NOT NULL)"
            Else
                glbSQL = "CREATE TABLE SisprevParametros ("
                glbSQL = glbSQL & "nrNivelOrganograma INTEGER)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela 
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Platform-specific key on nrNivelOrganograma, added after the create in the same way
            ' as the other tables.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevParametros WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SISPrevMotivoAfastamento PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(nrNivelOrganograma)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevParametros"
                glbSQL = glbSQL & "(nrNivelOrganograma) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE SisprevParametros ADD PRIMARY KEY (nrNivelOrganograma)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        ' '''''''tabela SisprevTipoEmpresaGPPublicaPrivada
        If Not AuditaBaseDados("GP", "SisprevTipoEmpresaGPPublicaPrivada", " ", " ", 0) Then
            'tabela SisprevTipoEmpresaGPPublicaPrivada


            If glbPlataforma = 2 Then
                ' The indicator column is one-character text on platform 2 but INTEGER on every
                ' other platform, so any code that reads or writes inPublicoPrivada has to handle
                ' both types.
                glbSQL = "CREATE TABLE SisprevTipoEmpresaGPPublicaPrivada ("
                glbSQL = glbSQL & "cdTipoEmpresaGP SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inPublicoPrivada VARCHAR(1) NOT NULL)"
            Else
                glbSQL = "CREATE TABLE SisprevTipoEmpresaGPPublicaPrivada ("
                glbSQL = glbSQL & "cdTipoEmpresaGP INTEGER,"
                glbSQL = glbSQL & "inPublicoPrivada INTEGER)"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela 
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' This block tests platform 1 before platform 2, unlike the blocks above. Because the
            ' branches are exclusive, the order does not change the result.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevTipoEmpresaGPPublicaPrivada"
                glbSQL = glbSQL & "(cdTipoEmpresaGP) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevTipoEmpresaGPPublicaPrivada WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevTipoEmpresaGPPublicaPrivada PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoEmpresaGP)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE SisprevTipoEmpresaGPPublicaPrivada ADD PRIMARY KEY (cdTipoEmpresaGP)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '***********************************************************************
        'tabela SisprevSitContrxIdentCat

        If Not AuditaBaseDados("GP", "SisprevSitContrxIdentCat", " ", " ", 0) Then

            ' Link table between contract situation and category identifier.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevSitContrxIdentCat ("
                glbSQL = glbSQL & "cdSituacaoContrato SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdIdentificadorCategoria SMALLINT NOT NULL )"
            Else
                glbSQL = "CREATE TABLE SisprevSitContrxIdentCat ("
                glbSQL = glbSQL & "cdSituacaoContrato INTEGER,"
                glbSQL = glbSQL & "cdIdentificadorCategoria INTEGER)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Composite key. For example, rows (1, 2) and (1, 3) can both exist, but a second (1,
            ' 2) is rejected.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevSitContrxIdentCat"
                glbSQL = glbSQL & "(cdSituacaoContrato, cdIdentificadorCategoria) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevSitContrxIdentCat WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevSitContrxIdentCat PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdSituacaoContrato, cdIdentificadorCategoria)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE SisprevSitContrxIdentCat ADD PRIMARY KEY (cdSituacaoContrato, cdIdentificadorCategoria)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '********************************************
        'tabela SisprevVerbasRemuneracaoContrib

        If Not AuditaBaseDados("GP", "SisprevVerbasRemuneracaoContrib", " ", " ", 0) Then

            ' All the verbas tables share this shape: cdTipo, cdVerba and two one-character
            ' indicators, inOperacao and inValor.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevVerbasRemuneracaoContrib ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR(1),"
                glbSQL = glbSQL & "inValor VARCHAR(1))"
            Else
                glbSQL = "CREATE TABLE SisprevVerbasRemuneracaoContrib ("
                glbSQL = glbSQL & "cdTipo INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "inOperacao TEXT(1),"
                glbSQL = glbSQL & "inValor TEXT(1))"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' The key (cdTipo, cdVerba) lets one verba appear once under each type. For example,
            ' (1, 100) and (2, 100) can coexist, and a repeated (1, 100) is refused.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevVerbasRemuneracaoContrib"
                glbSQL = glbSQL & "(cdTipo,cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevVerbasRemuneracaoContrib WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevVerbasRemuneracaoContrib PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo,cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE SisprevVerbasRemuneracaoContrib ADD PRIMARY KEY (cdTipo,cdVerba)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '************************************************************************
        'tabela SisprevVerbasVencimentoBase
        If Not AuditaBaseDados("GP", "SisprevVerbasVencimentoBase", " ", " ", 0) Then

            ' Same shape as SisprevVerbasRemuneracaoContrib. Here the other platforms also declare
            ' cdTipo and cdVerba NOT NULL.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevVerbasVencimentoBase ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR(1),"
                glbSQL = glbSQL & "inValor VARCHAR(1))"
            Else
                glbSQL = "CREATE TABLE SisprevVerbasVencimentoBase ("
                glbSQL = glbSQL & "cdTipo INTEGER NOT NULL,"
                glbSQL = glbSQL & "cdVerba INTEGER NOT NULL,"
                glbSQL = glbSQL & "inOperacao TEXT(1),"
                glbSQL = glbSQL & "inValor TEXT(1))"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Same composite key on (cdTipo, cdVerba) as the other verbas tables.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevVerbasVencimentoBase WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevVerbasVencimentoBase PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo,cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevVerbasVencimentoBase"
                glbSQL = glbSQL & "(cdTipo,cdVerba) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE SisprevVerbasVencimentoBase ADD PRIMARY KEY (cdTipo,cdVerba)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '**********************************************************************
        'tabela SisprevVerbasRendimentoBruto
        If Not AuditaBaseDados("GP", "SisprevVerbasRendimentoBruto", " ", " ", 0) Then

            ' Same four-column verbas shape, used for the gross-income verbas.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevVerbasRendimentoBruto ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR(1),"
                glbSQL = glbSQL & "inValor VARCHAR(1))"
            Else
                glbSQL = "CREATE TABLE SisprevVerbasRendimentoBruto ("
                glbSQL = glbSQL & "cdTipo INTEGER NOT NULL,"
                glbSQL = glbSQL & "cdVerba INTEGER NOT NULL,"
                glbSQL = glbSQL & "inOperacao TEXT(1),"
                glbSQL = glbSQL & "inValor TEXT(1))"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then

                ''nao foi possivel criar a tabela 
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Composite key on (cdTipo, cdVerba), in the platform-2, platform-1, other order.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevVerbasRendimentoBruto WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevVerbasRendimentoBruto PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo,cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevVerbasRendimentoBruto"
                glbSQL = glbSQL & "(cdTipo,cdVerba) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE SisprevVerbasRendimentoBruto ADD PRIMARY KEY (cdTipo,cdVerba)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '**********************************************************************
        'tabela SisprevVerbasRemuneracoes

        If Not AuditaBaseDados("GP", "SisprevVerbasRemuneracoes", " ", " ", 0) Then

            ' Same four-column verbas shape, used for the remuneration verbas.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevVerbasRemuneracoes ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR(1),"
                glbSQL = glbSQL & "inValor VARCHAR(1))"
            Else
                glbSQL = "CREATE TABLE SisprevVerbasRemuneracoes ("
                glbSQL = glbSQL & "cdTipo INTEGER NOT NULL,"
                glbSQL = glbSQL & "cdVerba INTEGER NOT NULL,"
                glbSQL = glbSQL & "inOperacao TEXT(1),"
                glbSQL = glbSQL & "inValor TEXT(1))"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then

                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Composite key on (cdTipo, cdVerba), in the same form as the other verbas tables.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevVerbasRemuneracoes WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevVerbasRemuneracoes PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo,cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevVerbasRemuneracoes"
                glbSQL = glbSQL & "(cdTipo,cdVerba) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE SisprevVerbasRemuneracoes ADD PRIMARY KEY (cdTipo,cdVerba)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '************************************************************************
        'tabela SisprevVerbasGratificacoes

        If Not AuditaBaseDados("GP", "SisprevVerbasGratificacoes", " ", " ", 0) Then

            ' Gratification verbas add four flag columns to the common verbas shape: SMALLINT on
            ' platform 2 and INTEGER elsewhere. None of them is NOT NULL, so a row can leave a
            ' flag unset.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevVerbasGratificacoes ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR(1),"
                glbSQL = glbSQL & "inValor VARCHAR(1),"
                glbSQL = glbSQL & "idCompoeRendimentoBruto SMALLINT,"
                glbSQL = glbSQL & "idCompoeRemuneracaoContribuicao SMALLINT,"
                glbSQL = glbSQL & "idRemuneracaoCargoEfetivo SMALLINT,"
                glbSQL = glbSQL & "idNaoProporcionaliza SMALLINT)"
            Else
                glbSQL = "CREATE TABLE SisprevVerbasGratificacoes ("
                glbSQL = glbSQL & "cdTipo INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "inOperacao TEXT(1),"
                glbSQL = glbSQL & "inValor TEXT(1),"
                glbSQL = glbSQL & "idCompoeRendimentoBruto INTEGER,"
                glbSQL = glbSQL & "idCompoeRemuneracaoContribuicao INTEGER,"
                glbSQL = glbSQL & "idRemuneracaoCargoEfetivo INTEGER,"
                glbSQL = glbSQL & "idNaoProporcionaliza INTEGER)"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then

                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Composite key on (cdTipo, cdVerba), like the other verbas tables.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevVerbasGratificacoes WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevVerbasGratificacoes PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo,cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevVerbasGratificacoes"
                glbSQL = glbSQL & "(cdTipo,cdVerba) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE SisprevVerbasGratificacoes ADD PRIMARY KEY (cdTipo,cdVerba)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '*******************************************************************
        'tabela SisprevTipoPagamentoxModalidadePagamentoGP

        If Not AuditaBaseDados("GP", "SisprevTipoPagamentoxModalidadePagamentoGP", " ", " ", 0) Then

            ' The payment-modality code is one-character text and the payment type is numeric.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevTipoPagamentoxModalidadePagamentoGP ("
                glbSQL = glbSQL & "cdModalidadePagamentoGP VARCHAR(1) NOT NULL,"
                glbSQL = glbSQL & "cdTipoPagamento SMALLINT NOT NULL )"
            Else
                glbSQL = "CREATE TABLE SisprevTipoPagamentoxModalidadePagamentoGP ("
                glbSQL = glbSQL & "cdModalidadePagamentoGP TEXT(1),"
                glbSQL = glbSQL & "cdTipoPagamento INTEGER )"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Platforms 1 and 2 key the table on both columns together.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevTipoPagamentoxModalidadePagamentoGP"
                glbSQL = glbSQL & "(cdModalidadePagamentoGP,cdTipoPagamento) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevTipoPagamentoxModalidadePagamentoGP WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevTipoPagamentoxModalidadePagamentoGP PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdModalidadePagamentoGP,cdTipoPagamento)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE SisprevTipoPagamentoxModalidadePagamentoGP ADD PRIMARY KEY (cdTipoPagamento)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '**********************************************************************
        'tabela SisprevParentescoxRelacaoDependenciaGP

        If Not AuditaBaseDados("GP", "SisprevParentescoxRelacaoDependenciaGP", " ", " ", 0) Then

            ' Link table between the dependency-grade code and the kinship code.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevParentescoxRelacaoDependenciaGP ("
                glbSQL = glbSQL & "cdGrauDependenciaGP SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdParentesco SMALLINT NOT NULL )"
            Else
                glbSQL = "CREATE TABLE SisprevParentescoxRelacaoDependenciaGP ("
                glbSQL = glbSQL & "cdGrauDependenciaGP INTEGER,"
                glbSQL = glbSQL & "cdParentesco INTEGER)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Composite key on both codes, so each pair can appear only once.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevParentescoxRelacaoDependenciaGP"
                glbSQL = glbSQL & "(cdGrauDependenciaGP,cdParentesco) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevParentescoxRelacaoDependenciaGP WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevParentescoxRelacaoDependenciaGP PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdGrauDependenciaGP,cdParentesco)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE SisprevParentescoxRelacaoDependenciaGP ADD PRIMARY KEY (cdGrauDependenciaGP,cdParentesco)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '***********************************************************************
        'tabela SisprevTipoBenefxTipoAposentadoriaGP

        If Not AuditaBaseDados("GP", "SisprevTipoBenefxTipoAposentadoriaGP", " ", " ", 0) Then


            ' Link table between retirement type and benefit type, keyed below on both codes.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevTipoBenefxTipoAposentadoriaGP ("
                glbSQL = glbSQL & "cdTipoAposentadoriaGP SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdTipoBeneficio SMALLINT NOT NULL )"
            Else
                glbSQL = "CREATE TABLE SisprevTipoBenefxTipoAposentadoriaGP ("
                glbSQL = glbSQL & "cdTipoAposentadoriaGP INTEGER,"
                glbSQL = glbSQL & "cdTipoBeneficio INTEGER)"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Composite key, with the retirement type first and the benefit type second.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevTipoBenefxTipoAposentadoriaGP"
                glbSQL = glbSQL & "(cdTipoAposentadoriaGP,cdTipoBeneficio) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevTipoBenefxTipoAposentadoriaGP WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevTipoBenefxTipoAposentadoriaGP PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoAposentadoriaGP,cdTipoBeneficio)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE SisprevTipoBenefxTipoAposentadoriaGP ADD PRIMARY KEY (cdTipoAposentadoriaGP,cdTipoBeneficio)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then ' nao foi possivel criar o indice primario

            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '*******************************************************************
        ' tabela SisprevEstadoCivilxEstadoCivilGP

        If Not AuditaBaseDados("GP", "SisprevEstadoCivilxEstadoCivilGP", " ", " ", 0) Then
            ' Maps a numeric marital-status code to a one-character marital-status indicator.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SisprevEstadoCivilxEstadoCivilGP ("
                glbSQL = glbSQL & "cdEstadoCivilGP SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inEstadoCivil VARCHAR(1) NOT NULL )"
            Else
                glbSQL = "CREATE TABLE SisprevEstadoCivilxEstadoCivilGP ("
                glbSQL = glbSQL & "cdEstadoCivilGP INTEGER,"
                glbSQL = glbSQL & "inEstadoCivil TEXT(1))"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then ''nao foi possivel criar a tabela ........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Keyed on cdEstadoCivilGP alone, so each numeric status maps to exactly one
            ' indicator.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SisprevEstadoCivilxEstadoCivilGP"
                glbSQL = glbSQL & "(cdEstadoCivilGP) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SisprevEstadoCivilxEstadoCivilGP WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SisprevEstadoCivilxEstadoCivilGP PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdEstadoCivilGP)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE SisprevEstadoCivilxEstadoCivilGP ADD PRIMARY KEY (cdEstadoCivilGP)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
                ' nao foi possivel criar o indice primario...........
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        '******************************************************************
        ' INSERE OPCOES PADRONIZADAS NA TABELA SisprevIdentificadorCategoria
        glbSQL = "select * from SisprevIdentificadorCategoria "
        ' The seeding runs on every call, not only after the table is created. If the select
        ' fails, the routine ends here and nothing is seeded.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseCursorOnly, glbPlataforma, snpWork) Then Exit Sub

        ' Rows are inserted only when the table holds no rows at all. A table that already has
        ' data is never touched, and running the routine again does not duplicate the defaults.
        If snpWork.EOF Then
            glbSQL = "INSERT INTO SisprevIdentificadorCategoria (cdIdentificadorCategoria, dsIdentificadorCategoria "
            ' The description goes through supDuplicaAspas and is wrapped in double quotes. For
            ' code 1 this builds INSERT INTO SisprevIdentificadorCategoria
            ' (cdIdentificadorCategoria, dsIdentificadorCategoria ) VALUES (1, "Efetivo").
            glbSQL = glbSQL & ") VALUES (1, """ & supDuplicaAspas("Efetivo") & """"
            glbSQL = glbSQL & ")"
            ' The result of each insert is not checked. Under On Error Resume Next a failed insert
            ' does not stop the later ones.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SisprevIdentificadorCategoria (cdIdentificadorCategoria, dsIdentificadorCategoria "
            ' Code 2 follows the same statement pattern; only the number and the description
            ' change.
            glbSQL = glbSQL & ") VALUES (2, """ & supDuplicaAspas("Inativo") & """"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SisprevIdentificadorCategoria (cdIdentificadorCategoria, dsIdentificadorCategoria "
            ' Code 3, same pattern.
            glbSQL = glbSQL & ") VALUES (3, """ & supDuplicaAspas("Pensionista") & """"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SisprevIdentificadorCategoria (cdIdentificadorCategoria, dsIdentificadorCategoria "
            ' Code 4, same pattern.
            glbSQL = glbSQL & ") VALUES (4, """ & supDuplicaAspas("Comissionado") & """"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO SisprevIdentificadorCategoria (cdIdentificadorCategoria, dsIdentificadorCategoria "
            ' The accented description is stored exactly as typed, so the code page of the column
            ' and the connection decides how it is saved.
            glbSQL = glbSQL & ") VALUES (5, """ & supDuplicaAspas("Estável") & """"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.baseRecordSet, glbPlataforma) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets up the main window: geometry, specific menus, captions and status bar. Only after that
    ''' does it create or seed the Sisprev tables.
    ''' </summary>
    Private Sub MDIForm_Load()

        Try

            ' The hourglass is turned on here and set back to default just before CriaTabelas
            ' runs, so the table work itself runs with the normal pointer.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Me.Top = 0
            Me.Left = 0
            Me.Width = VBLibrary.VB6Methods.Screen6.Width
            ' The height is the screen height plus 160. For example, a screen height of 9000 asks
            ' supFormHeight for 9160.
            supFormHeight(Me, CInt(160 + VBLibrary.VB6Methods.Screen6.Height))


            '******************  Monta Menus Especificos -- INICIO
            subGravaMenusEspecificos()
            '******************  Monta Menus Especificos --- FIM

            glbnmSistema = "GPcetil - Gestão de Pessoal"
            'Para varios executaveis e apenas uma base de dados....
            If (UCase(VBLibrary.VB6Methods.App6.EXEName) = "GP") Then
                ' When the executable is named GP, the designer caption is copied into glbCaption
                ' for the other screens to use.
                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
            Else
                ' Any other executable takes the caption from glbCaption and also reloads glbDtRef
                ' through LeDataReferencia. The GP branch leaves glbDtRef as it was.
                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If

            'Mostra somente Funcionarios ativos
            glbHabiltaConsultaDemAtivos = 0
            ' Starts in the active-employees view, matching glbHabiltaConsultaDemAtivos = 0.
            ' stbMDI_PanelClick later swaps which of the two panels is visible.
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False

            ' The reference date is shown as a two-digit month, a slash and a four-digit year,
            ' following the VB6 Format pattern.
            Me.stbMDI.Panels("DataRef").Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' Runs last, after the window and globals are ready. An error inside it does not reach
            ' the Catch below, because CriaTabelas traps its own errors with Resume Next.
            CriaTabelas()

            Exit Sub

        Catch objException As System.Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

	
	''' <summary>
	''' Releases the global database objects when the main window unloads. Because of On Error
	''' Resume Next, a failing Close does not stop the later steps.
	''' </summary>
	Private Sub MDIForm_Unload(ByRef Cancel As Short)
		On Error Resume Next

		' glbUsuarioXXX is closed only on platform 1. On other platforms it is left as it is.
		If glbPlataforma = 1 Then
			glbUsuarioXXX.Close()
			
		End If

		' Each database object is checked for Nothing before Close, so a connection that was never
		' opened is skipped.
		If Not glbDataBaseEmpresa Is Nothing Then
			glbDataBaseEmpresa.Close()
		End If
		If Not glbDatabase Is Nothing Then
			glbDatabase.Close()
		End If
		' Dropping the reference to the menu hierarchy is the final step.
		glbHierarquiaMenus = Nothing

	End Sub

	''' <summary>
	''' Opens the Sisprev generation screen, modelessly, through the common gate.
	''' </summary>
	Private Sub menuGG_SISP_Click() Handles menuGG_SISP.Click
		
			If supVerificaAutorizacao(menuGG_SISP, "") Then
				supLePermissoesFuncao((menuGG_SISP))
				supLog(menuGG_SISP, "")
				frmSisprevGera.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub

	''' <summary>
	''' Opens the Sisprev parameterization screen through the common gate.
	''' </summary>
	Private Sub MenuPP_SISP_Click() Handles MenuPP_SISP.Click
		
			If supVerificaAutorizacao(MenuPP_SISP, "") Then
				supLePermissoesFuncao((MenuPP_SISP))
				supLog(MenuPP_SISP, "")
				frmSisprevParametrizacao.Show(0, Nothing)
			End If
		
		Exit Sub
	End Sub

	Private Sub MenuTV_SISP_Click()

	End Sub

	Private Sub mnusaida_SISP_Click()


		VBLibrary.VB6Methods.Unload6(Me)
	End Sub

	''' <summary>
	''' Opens the application's help file. Permissions for the menu item are loaded first, with no
	''' authorization check and no supLog entry.
	''' </summary>
	Private Sub mnusobreajuda_SISP_Click() Handles mnusobreajuda_SISP.Click


		supLePermissoesFuncao((mnusobreajuda_SISP))
		' The WinHelp return value goes into the global glbErro. Me.hWnd serves as the owner
		' window handle.
		glbErro = WinHelp(Me.hWnd, VBLibrary.VB6Methods.App6.HelpFile, 3, 0) 'Help do Windows
		
	End Sub

	''' <summary>
	''' Shows the About window through clsSobre, inside the authorization gate.
	''' </summary>
	Private Sub mnusobresobre_SISP_Click() Handles mnusobresobre_SISP.Click

		Dim objSobre As clsSobre
		
			If supVerificaAutorizacao(mnusobresobre_SISP, "") Then
				supLePermissoesFuncao((mnusobresobre_SISP))
				If supVerificaAutorizacao(mnusobresobre_SISP, "") Then
					supLePermissoesFuncao((mnusobresobre_SISP))
					objSobre = New clsSobre
					Try
						supLog(mnusobresobre_SISP, "")
						' MostraJanelaSobre runs inside the Try, so a failure while showing the
						' window is reported as a translated critical message.
						objSobre.MostraJanelaSobre()
						objSobre = Nothing
					Catch objException As System.Exception
						supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

                    End Try
                End If
			End If
		
		Exit Sub
	End Sub

	Private Sub mnuSupVisualiza_SISP_Click() Handles mnuSupVisualiza_SISP.Click


		' Uses the same authorization, permissions and log sequence as the other menu items.
		If supVerificaAutorizacao(mnuSupVisualiza_SISP, "") Then
			supLePermissoesFuncao((mnuSupVisualiza_SISP))
			supLog(mnuSupVisualiza_SISP, "")
		End If
		Exit Sub
	End Sub

	''' <summary>
	''' Clicking either the Admitidos or the Demitidos panel switches between the active and
	''' dismissed employee views.
	''' </summary>
	Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
		Try

			Select Case parPanelName
				Case "Admitidos", "Demitidos"

					' Not flips the flag at each click. Starting from the 0 set in MDIForm_Load,
					' the first click makes it nonzero (-1 for an integer flag), and the second
					' click brings it back to 0.
					glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos

					' The two panels always get opposite visibility. With the flag at -1,
					' Admitidos is hidden and Demitidos is shown; with the flag at 0 it is the
					' other way round.
					Me.stbMDI.Panels("Admitidos").Visible = CBool(Not glbHabiltaConsultaDemAtivos)
					Me.stbMDI.Panels("Demitidos").Visible = CBool(glbHabiltaConsultaDemAtivos)


			End Select
			Exit Sub

		Catch objException As System.Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
