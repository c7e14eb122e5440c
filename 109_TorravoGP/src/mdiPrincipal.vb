' Main MDI window of the personnel system, holding the SIPREV menus, a status bar and a button
' bar. On load it sizes itself to the screen, sets captions and the company name, shows the
' reference month in the status bar, and then calls CriaTabelas. CriaTabelas brings the company
' database up to the expected SIPREV schema, building each statement in the shared glbSQL and
' running it through supCreateRecordset. Most menu handlers follow the same order: an optional
' supVerificaAutorizacao gate, then supLePermissoesFuncao, then supLog, then Show on the target
' form. Shared globals such as glbPlataforma, glbItemSelect, glbDtRef and
' glbHabiltaConsultaDemAtivos link this window to code outside it, and the unload handler closes
' the global database handles.
Imports SULibrary
Imports VBLibrary

Partial Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    ''' <summary>
    ''' Runs when the MDI window is asked to close. Cancel is ByRef, so the value returned by
    ''' supMDIFormQueryUnload goes back to the caller, and a nonzero Cancel keeps the window open.
    ''' Any exception goes to supTrataErro with the VB Err object, which a Catch block fills from
    ''' the caught exception.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            Cancel = supMDIFormQueryUnload()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    
    ''' <summary>
    ''' Reads the permissions for the clicked item, records the access with supLog against the same
    ''' item, and only then shows the form. This handler has no supVerificaAutorizacao gate and no
    ''' Try, so an exception from any step leaves the click handler unhandled.
    ''' </summary>
    Private Sub MenuCargp_SIP_Click() Handles MenuCargp_SIP.Click
        supLePermissoesFuncao(MenuCargp_SIP)
        supLog(MenuCargp_SIP, "")
        Call frmSiprevCargo.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Uses the same permission, log and show order as the Cargo handler above, here for
    ''' frmSiprevGeraXML, also with no authorization gate.
    ''' </summary>
    Private Sub menuGeraXML_SIP_Click() Handles menuGeraXML_SIP.Click
        supLePermissoesFuncao(menuGeraXML_SIP)
        supLog(menuGeraXML_SIP, "")
        Call frmSiprevGeraXML.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Same three-step sequence with no authorization gate, opening the form for motives that end a
    ''' dependency relation.
    ''' </summary>
    Private Sub MenuMotFimRelDep_SIP_Click() Handles MenuMotFimRelDep_SIP.Click
        supLePermissoesFuncao(MenuMotFimRelDep_SIP)
        supLog(MenuMotFimRelDep_SIP, "")
        Call frmSiprevMotivoFimRelDependencia.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Mirror of the previous handler for motives that start a dependency relation, using the same
    ''' order of permissions, log and show.
    ''' </summary>
    Private Sub MenuMotIniRelDep_SIP_Click() Handles MenuMotIniRelDep_SIP.Click
        supLePermissoesFuncao(MenuMotIniRelDep_SIP)
        supLog(MenuMotIniRelDep_SIP, "")
        Call frmSiprevMotivoInicioRelDependencia.Show(0, Nothing)
    End Sub

    Private Sub MenuTPAposentadoria_SIP_Click() Handles MenuTPAposentadoria_SIP.Click
        supLePermissoesFuncao(MenuTPAposentadoria_SIP)
        supLog(MenuTPAposentadoria_SIP, "")
        
        ' glbItemSelect is a shared global. It is set to "1" before Show so the value is already
        ' in place when the form opens. MenuTPServiço and MenuTC assign the same "1" before
        ' opening their own forms.
        glbItemSelect = "1"
        Call frmSiprevTipoAposentadoria.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Permissions, log and show only, with no glbItemSelect assignment, unlike the two
    ''' aposentadoria and serviço handlers around it.
    ''' </summary>
    Private Sub MenuTPAtoLegal_SIP_Click() Handles MenuTPAtoLegal_SIP.Click
        supLePermissoesFuncao(MenuTPAtoLegal_SIP)
        supLog(MenuTPAtoLegal_SIP, "")
        Call frmSiprevTipoAtoLegal.Show(0, Nothing)
    End Sub

    Private Sub MenuTPServiço_SIP_Click() Handles MenuTPServiço_SIP.Click
        supLePermissoesFuncao(MenuTPServiço_SIP)
        supLog(MenuTPServiço_SIP, "")
        ' Same "1" assignment as the aposentadoria handler. It must come before Show so the form
        ' opened next finds the value already set.
        glbItemSelect = "1"
        Call frmSiprevTipoEmpresa.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the handlers above, this one is wrapped in Try, so a failure while reading
    ''' permissions, logging or showing the form is reported through supTrataErro instead of
    ''' escaping the click event.
    ''' </summary>
    Private Sub mnuEscolaridade_Click() Handles mnuEscolaridade.Click
        Try
            supLePermissoesFuncao(mnuEscolaridade)
            supLog(mnuEscolaridade, "")
            Call frmSiprevEscolaridade.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub mnuEventos_SIP_Click() Handles mnuEventos_SIP.Click
        ' Declared with New, so a fresh clsEventos is built on every click, even when the
        ' authorization check below ends the handler.
        Dim objEventos As New clsEventos
        
        Try
            ' encontrando a autorizacao na colecao
            If Not supVerificaAutorizacao(mnuEventos_SIP, "") Then Exit Sub
            ' Permissions are read only after the gate has passed, so a denied user leaves no
            ' permission read and no supLog entry.
            supLePermissoesFuncao(mnuEventos_SIP)

            supLog(mnuEventos_SIP, "")

            ' MostraJanela returns a Boolean. On False the handler leaves at once, so the
            ' reference is cleared below only when the window call reports success.
            If Not objEventos.MostraJanela Then
                Exit Sub
            End If
            
            objEventos = Nothing
        Catch ex As Exception
            ' This handler reports errors as a translated message through supSMsgBox, not through
            ' supTrataErro as the Try blocks elsewhere in this class do.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub mnuPAP_SIP_Click() Handles mnuPAP_SIP.Click
        ' When supVerificaAutorizacao returns False the click ends before permissions are read or
        ' anything is logged. Handlers with this gate therefore record access only for authorized
        ' users.
        If supVerificaAutorizacao(mnuPAP_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(mnuPAP_SIP)
        supLog(mnuPAP_SIP, "")
        Call frmSiprevAbonoPermanencia.Show(0, Nothing)
    End Sub
    
    Private Sub mnuSituacaoContrato_Click() Handles mnuSituacaoContrato.Click
        Try
            ' encontrando a autorizacao na colecao
            If Not supVerificaAutorizacao(mnuSituacaoContrato, "") Then Exit Sub
            ' Same gate, permission and log order as the other gated handlers, but inside Try with
            ' supTrataErro as the error path.
            supLePermissoesFuncao(mnuSituacaoContrato)
            supLog(mnuSituacaoContrato, "")
            Call frmSiprevSituacaoContrato.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The button bar raises OutrosEventos with an event name. Only "Saida" is acted on, and it is
    ''' routed to cmdSaida_Click. Any other name falls through the Select silently.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        
        Try
            Select Case parEvento
            Case "Saida"
                cmdSaida_Click()
                
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
                    
    End Sub
    
    Private Sub cmdSaida_Click()
        Try
            ' Unloads this MDI window with the same Unload6 call used by the exit menu item, so
            ' the toolbar exit and the menu exit take one path.
            VB6Methods.Unload6(Me)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Brings the company database schema up to date for the SIPREV tables and seeds fixed rows.
    ''' Each step puts its SQL in glbSQL and runs it through supCreateRecordset against
    ''' glbDataBaseEmpresa. On Error Resume Next makes any runtime error skip to the next statement.
    ''' Most blocks run only when AuditaBaseDados returns False, meaning the table or column is
    ''' absent, while others run on every call. An Exit Sub inside a data step ends the whole pass,
    ''' so later tables and the indicator rows are left untouched until the next load.
    ''' </summary>
    Private Sub CriaTabelas()
        On Error Resume Next
        ' ***** SIPREV ******
        If Not AuditaBaseDados("GP", "SiprevTipoEmpresaTS", " ", " ", 0) Then
            ' The table is created first and its primary key is added by a separate ALTER, which
            ' can only succeed once the table exists. Both statements sit inside the
            ' AuditaBaseDados guard, so they run only when the table is reported missing.
            glbSQL = "CREATE TABLE SiprevTipoEmpresaTS ("
            glbSQL = glbSQL + "cdTipoEmpresaTS SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dsTipoServico VARCHAR(1))"
            
            ' The Then branch is empty, so a False result from supCreateRecordset is ignored and
            ' the pass continues. Only on success with glbPlataforma equal to 1 is the TableDefs
            ' collection refreshed, so that it lists the new table.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            
            ' This is SQL Server DDL: a clustered primary key on cdTipoEmpresaTS, placed on the
            ' PRIMARY filegroup, so each company type code can be stored only once.
            glbSQL = "ALTER TABLE SiprevTipoEmpresaTS WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SiprevTipoEmpresaTS PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdTipoEmpresaTS)"
            glbSQL = glbSQL + " ON [PRIMARY]"

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    
        If Not AuditaBaseDados("GP", "SiprevTipoAposentadoriaTS ", " ", " ", 0) Then
            ' ***** TABELA SiprevTipoAposentadoriaTS  *****
            glbSQL = "CREATE TABLE SiprevTipoAposentadoriaTS  ("
            ' This table maps the local cdTipoAposentadoria to cdCodigoBeneficioSiprev. The key
            ' added next is on the local code alone, so each local type maps to at most one SIPREV
            ' benefit code.
            glbSQL = glbSQL + "cdTipoAposentadoria SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdCodigoBeneficioSiprev SMALLINT)"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            
            glbSQL = "ALTER TABLE SiprevTipoAposentadoriaTS  WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SiprevTipoAposentadoriaTS  PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdTipoAposentadoria)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' This block has no AuditaBaseDados guard, so the CREATE and the ALTER are attempted on
        ' every call. Whatever supCreateRecordset does when the table already exists, a False
        ' result is ignored by the empty Then branch and a raised error is passed over by On Error
        ' Resume Next.
        glbSQL = "CREATE TABLE SiprevMotivoAfastamento ("
        glbSQL = glbSQL + "cdAfastamento SMALLINT NOT NULL,"
        glbSQL = glbSQL + "cdAfastamentoSiprev SMALLINT)"
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
        End If
        
        glbSQL = "ALTER TABLE SiprevMotivoAfastamento WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SiprevMotivoAfastamento PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdAfastamento)"
        glbSQL = glbSQL + " ON [PRIMARY]"
    
        'Criar chave primaria QXD0147
        
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' SiprevOrgaoLotacao is keyed on the text column cdLotacao, up to 50 characters. The
        ' per-row UPDATE loops further down find each row by this column, and the primary key
        ' keeps it unique.
        glbSQL = "CREATE TABLE SiprevOrgaoLotacao ("
        glbSQL = glbSQL + "cdLotacao VARCHAR (50) NOT NULL,"
        glbSQL = glbSQL + "cdOrgao LONG)"
        
        'Criar tabela QXD0148
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
        End If
        
        glbSQL = "ALTER TABLE SiprevOrgaoLotacao WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SiprevOrgaoLotacao PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdLotacao)"
        glbSQL = glbSQL + " ON [PRIMARY]"
        
        'Criar chave primaria QXD0148
        
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        ' The composite key (cdTipo, cdVerba) lets the same verba appear under different tipos but
        ' only once per pair. For example, (1, 100) and (2, 100) can coexist, while a second (1,
        ' 100) is rejected.
        glbSQL = "CREATE TABLE SiprevVerbas ("
        glbSQL = glbSQL + "cdTipo SMALLINT NOT NULL,"
        glbSQL = glbSQL + "cdVerba SMALLINT NOT NULL,"
        glbSQL = glbSQL + "inOperacao VARCHAR (1),"
        glbSQL = glbSQL + "inValor VARCHAR (1))"
        
        'Criar tabela QXD0149
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        glbSQL = "ALTER TABLE SiprevVerbas WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SiprevVerbas PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdTipo, cdVerba)"
        glbSQL = glbSQL + " ON [PRIMARY]"
        
        'Criar chave primaria QXD0149
        
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        ' Like the neighbouring mapping tables, this pairs a local code with its SIPREV code,
        ' keyed on the local code only. It is also created on every call without a guard.
        glbSQL = "CREATE TABLE SiprevGrauDependencia ("
        glbSQL = glbSQL + "CdGrauDependencia SMALLINT NOT NULL,"
        glbSQL = glbSQL + "CdGrauDependenciaSiprev SMALLINT)"
        'Criar tabela QXD0150
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        glbSQL = "ALTER TABLE SiprevGrauDependencia WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SiprevGrauDependencia PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(CdGrauDependencia)"
        glbSQL = glbSQL + " ON [PRIMARY]"
        
        'Criar chave primaria QXD0150
        
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        ' Same unguarded create-then-key pattern, here for employment links mapped to SIPREV
        ' codes.
        glbSQL = "CREATE TABLE SiprevVinculoEmpregaticio ("
        glbSQL = glbSQL + "cdVinculoEmpregaticio SMALLINT NOT NULL,"
        glbSQL = glbSQL + "cdVinculoEmpregaticioSiprev SMALLINT)"
        
        'Criar tabela QXD0151
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        glbSQL = "ALTER TABLE SiprevVinculoEmpregaticio WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SiprevVinculoEmpregaticio PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdVinculoEmpregaticio)"
        glbSQL = glbSQL + " ON [PRIMARY]"
        
        'Criar chave primaria QXD0151
        
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Same unguarded create-then-key pattern, here for marital status mapped to SIPREV codes.
        glbSQL = "CREATE TABLE SiprevEstadoCivil ("
        glbSQL = glbSQL + "cdEstadoCivil SMALLINT NOT NULL,"
        glbSQL = glbSQL + "cdEstadoCivilSiprev SMALLINT)"
        
        'Criar tabela QXD0152
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        glbSQL = "ALTER TABLE SiprevEstadoCivil WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SiprevEstadoCivil PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdEstadoCivil)"
        glbSQL = glbSQL + " ON [PRIMARY]"
        
        'Criar chave primaria QXD0152
        
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        ' Only when glbPlataforma is 2 does this step read SiprevInstalacao and scan its fields
        ' for cdSiafi. The name is compared in upper case, so the column's letter case does not
        ' matter.
        If glbPlataforma = 2 Then
            glbSQL = "Select * from SiprevInstalacao"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                ' The loop runs over the fields of glbSnapShot, the recordset filled by the SELECT
                ' just above, and that recordset is closed after the loop whichever way the loop
                ' ends.
                For Fld As Short = 0 To glbSnapShot.Fields.Count - 1
                    If UCase(glbSnapShot(Fld).Name) = "CDSIAFI" Then
                        ' When the cdSiafi field's Type code equals 3, the table is dropped so the
                        ' CREATE below rebuilds it with the column types declared there. With any
                        ' other type the table is kept. In both cases Exit For stops the scan at
                        ' the first match.
                        If glbSnapShot(Fld).Type = 3 Then
                            glbSQL = "DROP TABLE SiprevInstalacao"
                            ' If the DROP fails the loop is left early. glbSnapShot is still
                            ' closed right after, and the CREATE below is attempted anyway.
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = False Then Exit For
                        End If
                        Exit For
                    End If
                Next
                glbSnapShot.Close()
            End If
        End If

        ' This runs on every call and on every platform. When the table was dropped above, it is
        ' rebuilt here with cdSiafi as INTEGER. No primary key is added for this table.
        glbSQL = "CREATE TABLE SiprevInstalacao ("
        glbSQL = glbSQL + "cdSiafi INTEGER,"
        glbSQL = glbSQL + "cdPoder SMALLINT,"
        glbSQL = glbSQL + "cdRegime SMALLINT,"
        glbSQL = glbSQL + "sqEnvio SMALLINT,"
        glbSQL = glbSQL + "cdPlano VARCHAR (2),"
        glbSQL = glbSQL + "nmPlano VARCHAR (60),"
        glbSQL = glbSQL + "dtInicioPlano DATETIME,"
        glbSQL = glbSQL + "inQuebraLotacao SMALLINT)"
        'Criar tabela QXD0153
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        ' The key covers cdMatricula, sqContrato and CdDependente, so there is one row per
        ' dependent within a given registration and contract. CdPessoa is required but is not part
        ' of the key.
        glbSQL = "CREATE TABLE SiprevDependente ("
        glbSQL = glbSQL + "cdMatricula int NOT NULL ,"
        glbSQL = glbSQL + "sqContrato SMALLINT NOT NULL ,"
        glbSQL = glbSQL + "CdPessoa float NOT NULL ,"
        glbSQL = glbSQL + "CdDependente SMALLINT NOT NULL ,"
        glbSQL = glbSQL + "DtInicio DATETIME NULL ,"
        glbSQL = glbSQL + "cdMotivoInicio SMALLINT NOT NULL ,"
        glbSQL = glbSQL + "DtFinal DATETIME NULL ,"
        glbSQL = glbSQL + "cdMotivoFinal SMALLINT NOT NULL)"
        
        'Criar tabela QXD0154
        
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        glbSQL = "ALTER TABLE SiprevDependente WITH NOCHECK ADD"
        glbSQL = glbSQL + " CONSTRAINT PK_SiprevDependente PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL + "(cdMatricula, sqContrato, CdDependente)"
        glbSQL = glbSQL + " ON [PRIMARY]"
        
        'Criar chave primaria QXD0154
        
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        
        'Alterar tabela QXD0155
        If Not AuditaBaseDados("GP", "SiprevOrgaoLotacao", "cdOrgao2", "", 0) Then
                
            ' The column is added only when AuditaBaseDados reports it absent. The loop below then
            ' fills it for every existing row from cdOrgao.
            glbSQL = "ALTER TABLE SiprevOrgaoLotacao ADD COLUMN cdOrgao2 Float"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            
            glbSQL = "Select * from SiprevOrgaoLotacao"
            ' snpWork receives the rows of the table. If that read fails, CriaTabelas ends here
            ' and none of the later steps run.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
                              
            Do While snpWork.EOF = False
                                
                glbSQL = "UPDATE SiprevOrgaoLotacao SET "
                ' cdOrgao is appended unquoted, as a number. Example: for a row with cdLotacao
                ' "L1" and cdOrgao 15, the statement becomes UPDATE SiprevOrgaoLotacao SET
                ' cdOrgao2 = 15 Where cdLotacao = "L1".
                glbSQL = glbSQL & ("cdOrgao2 = " & snpWork("cdOrgao").Value)
                glbSQL = glbSQL + " Where "
                ' cdLotacao is text, so it goes through supDuplicaAspas and is then wrapped in
                ' Chr(34) double quotes to form the string literal of the WHERE clause.
                glbSQL = glbSQL + "cdLotacao = " & Chr(34) & supDuplicaAspas(snpWork("cdLotacao").Value) & Chr(34)
            
                ' A failed UPDATE ends CriaTabelas before MoveNext, so the remaining rows keep an
                ' empty cdOrgao2 and every later schema step is skipped.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseODBC, 4, glbPlataforma) Then Exit Sub
                snpWork.MoveNext()
            Loop
                
        End If
        
        ' This block is guarded on the cdTipoAposentadoria column. The table and its four fixed
        ' rows, coded 1 to 4, are written only when that column is reported absent, so the seed
        ' rows are not inserted again on later loads.
        If Not AuditaBaseDados("GP", "SiprevTipoAposentadoria", "cdTipoAposentadoria", "", 0) Then

            ' ***** TABELA SiprevTipoAposentadoria  *****
            glbSQL = "CREATE TABLE SiprevTipoAposentadoria ("
            glbSQL = glbSQL + "cdTipoAposentadoria int NOT NULL ,"
            glbSQL = glbSQL + "dsTipoAposentadoria VARCHAR (20) NOT NULL)"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        
            glbSQL = "INSERT INTO SiprevTipoAposentadoria (cdTipoAposentadoria, dsTipoAposentadoria"
            ' The resulting text is INSERT INTO SiprevTipoAposentadoria (cdTipoAposentadoria,
            ' dsTipoAposentadoria) VALUES (1, "Professor"). The insert passes 0 as the second
            ' argument where the DDL statements pass 128, and a failure is ignored by the empty
            ' Then branch.
            glbSQL = glbSQL & ") VALUES (" & 1 & ", " & Chr(34) & supDuplicaAspas("Professor") & Chr(34)
            glbSQL = glbSQL + ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
            
            glbSQL = "INSERT INTO SiprevTipoAposentadoria (cdTipoAposentadoria, dsTipoAposentadoria"
            glbSQL = glbSQL & ") VALUES (" & 2 & ", " & Chr(34) & supDuplicaAspas("Magistrado") & Chr(34)
            glbSQL = glbSQL + ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
            
            glbSQL = "INSERT INTO SiprevTipoAposentadoria (cdTipoAposentadoria, dsTipoAposentadoria"
            glbSQL = glbSQL & ") VALUES (" & 3 & ", " & Chr(34) & supDuplicaAspas("Membro MPU") & Chr(34)
            glbSQL = glbSQL + ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
            
            glbSQL = "INSERT INTO SiprevTipoAposentadoria (cdTipoAposentadoria, dsTipoAposentadoria"
            glbSQL = glbSQL & ") VALUES (" & 4 & ", " & Chr(34) & supDuplicaAspas("Membro TCU") & Chr(34)
            glbSQL = glbSQL + ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If

        End If
        
        'Criar tabela Siprevcgtpaposentadoria
        
        If Not AuditaBaseDados("GP", "SiprevCgTpAposentadoria", "cdTipoCargo", "", 0) Then
            
            ' This is a mapping table from cdTipoCargo to TpAposentadoria. No primary key is
            ' created for it, so nothing in this code prevents duplicate pairs.
            glbSQL = "CREATE TABLE SiprevCgTpAposentadoria ("
            glbSQL = glbSQL + "cdTipoCargo int NOT NULL ,"
            glbSQL = glbSQL + "TpAposentadoria int NOT NULL)"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' DoEvents6 lets the window process pending messages partway through the long schema pass,
        ' between the table creations and the column additions.
        VB6Methods.DoEvents6()

        If Not AuditaBaseDados("GP", "SiprevOrgaoLotacao", "cdPoder", "", 0) Then
                
            ' Once the column is added, every existing row gets cdPoder = 1. Each UPDATE is keyed
            ' on cdLotacao, and a failure ends CriaTabelas.
            glbSQL = "ALTER TABLE SiprevOrgaoLotacao ADD COLUMN cdPoder SMALLINT"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            
            glbSQL = "Select * from SiprevOrgaoLotacao"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
                              
            Do While snpWork.EOF = False
                                
                glbSQL = "UPDATE SiprevOrgaoLotacao SET "
                ' The same constant is written to every row, so rows that existed before this
                ' column appeared all start with poder 1.
                glbSQL = glbSQL + "cdPoder = 1 "
                glbSQL = glbSQL + " Where "
                glbSQL = glbSQL + "cdLotacao = " & Chr(34) & supDuplicaAspas(snpWork("cdLotacao").Value) & Chr(34)
            
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                snpWork.MoveNext()
            Loop
    
        End If

        If Not AuditaBaseDados("GP", "SiprevOrgaoLotacao", "inUnidadeGestora", "", 0) Then
                
            ' Same add-then-backfill pattern, giving every existing row inUnidadeGestora = 0, with
            ' a failed UPDATE ending the pass.
            glbSQL = "ALTER TABLE SiprevOrgaoLotacao ADD COLUMN inUnidadeGestora SMALLINT"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            
            glbSQL = "Select * from SiprevOrgaoLotacao"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
                              
            Do While snpWork.EOF = False
                                
                glbSQL = "UPDATE SiprevOrgaoLotacao SET "
                glbSQL = glbSQL + "inUnidadeGestora = 0 "
                glbSQL = glbSQL + " Where "
                glbSQL = glbSQL + "cdLotacao = " & Chr(34) & supDuplicaAspas(snpWork("cdLotacao").Value) & Chr(34)
            
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                snpWork.MoveNext()
            Loop
    
        End If
        
        If Not AuditaBaseDados("GP", "SiprevOrgaoLotacao", "dsRepresentanteLegal", "", 50) Then
                
            ' No UPDATE pass follows this column addition, unlike its neighbours. The SELECT after
            ' it only affects control flow: if the read fails, CriaTabelas ends.
            glbSQL = "ALTER TABLE SiprevOrgaoLotacao ADD COLUMN dsRepresentanteLegal VARCHAR(50)"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            
            glbSQL = "Select * from SiprevOrgaoLotacao"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
    
        End If
                    
        If Not AuditaBaseDados("GP", "SiprevOrgaoLotacao", "cdNaturezaJuridica", "", 0) Then
                
            ' Same add-then-backfill pattern, setting cdNaturezaJuridica to 0 on every existing
            ' row.
            glbSQL = "ALTER TABLE SiprevOrgaoLotacao ADD COLUMN cdNaturezaJuridica SMALLINT"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            
            glbSQL = "Select * from SiprevOrgaoLotacao"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
                              
            Do While snpWork.EOF = False
                                
                glbSQL = "UPDATE SiprevOrgaoLotacao SET "
                glbSQL = glbSQL + "cdNaturezaJuridica = 0 "
                glbSQL = glbSQL + " Where "
                glbSQL = glbSQL + "cdLotacao = " & Chr(34) & supDuplicaAspas(snpWork("cdLotacao").Value) & Chr(34)
            
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                snpWork.MoveNext()
            Loop
    
        End If

        
        ' Only the table name is passed to AuditaBaseDados here, so the check is on the table
        ' itself. Every column of SiprevCargos is created in one statement, and no key is added.
        If Not AuditaBaseDados("GP", "SiprevCargos", "", "", 0) Then

            glbSQL = "CREATE TABLE SiprevCargos ("
            glbSQL = glbSQL + "cdCargo SMALLINT NOT NULL ,"
            glbSQL = glbSQL + "cdCargoAcumulavel SMALLINT NOT NULL ,"
            glbSQL = glbSQL + "cdContagemTempo SMALLINT  ,"
            glbSQL = glbSQL + "inTecnicoCientifico smallint,"
            glbSQL = glbSQL + "dsCarreira VARCHAR(60),"
            glbSQL = glbSQL + "dsOrgao VARCHAR(100),"
            glbSQL = glbSQL + "cdPoderOrgao SMALLINT,"
            'CplSiprev - Afastamento Cargo Comissão
            glbSQL = glbSQL + "inDedicacaoExclusiva SMALLINT,"
            glbSQL = glbSQL + "inAposentadoriaEspecial SMALLINT)"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' This is a mapping from the local cdTipoAtoLegal to its SIPREV code, created once when
        ' absent and without a primary key.
        If Not AuditaBaseDados("GP", "SiprevTipoAtoLegal", "cdTipoAtoLegal", "", 0) Then

            'DemonstrativoCodigoSiprev
            glbSQL = "CREATE TABLE SiprevTipoAtoLegal ("
            glbSQL = glbSQL + "cdTipoAtoLegal Smallint NOT NULL ,"
            glbSQL = glbSQL + "cdTipoAtoLegalSIPREV Smallint NOT NULL)"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
         
        End If

        ' Same once-only mapping table, for motives that start a dependency relation.
        If Not AuditaBaseDados("GP", "SiprevMotivoInicioRelDep", "cdMotivoInicioRelDep", "", 0) Then

            'DemonstrativoCodigoSiprev
            glbSQL = "CREATE TABLE SiprevMotivoInicioRelDep ("
            glbSQL = glbSQL + "cdMotivoInicioRelDep Smallint NOT NULL ,"
            glbSQL = glbSQL + "cdMotivoInicioRelDepSIPREV Smallint NOT NULL)"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
         
        End If

        ' Same once-only mapping table, for motives that end a dependency relation.
        If Not AuditaBaseDados("GP", "SiprevMotivoFimRelDep", "cdMotivoFimRelDep", "", 0) Then

            'DemonstrativoCodigoSiprev
            glbSQL = "CREATE TABLE SiprevMotivoFimRelDep ("
            glbSQL = glbSQL + "cdMotivoFimRelDep Smallint NOT NULL ,"
            glbSQL = glbSQL + "cdMotivoFimRelDepSIPREV Smallint NOT NULL)"
            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
         
        End If

        ' The indicator steps below are not guarded, so they run on every load. They all work with
        ' cdIndicador 1004 in the shared IndicadorFuncional tables.
        glbSQL = "select * from IndicadorFuncionalSequencia Where cdIndicador = 1004 "
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
        ' When no sequence rows exist for indicator 1004, the header row is inserted into
        ' IndicadorFuncional with group 0, sequence group 0 and inObrigatorioFuncionario 0. These
        ' values use single-quoted literals, unlike the Chr(34) quoting used elsewhere.
        If snpWork.EOF = True Then
            'não existe, inserir exemplos
            glbSQL = "INSERT INTO IndicadorFuncional (cdGrupoIndicador, cdIndicador, nrSequenciaGrupo , dsIndicador, inObrigatorioFuncionario)"
            glbSQL = glbSQL + "Values (0,1004, 0,'Tipo Servidor SIPREV', 0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
        End If
        ' snpWork is closed before the next SELECT reuses it.
        snpWork.Close()
        
        glbSQL = "select * from IndicadorFuncionalSequencia Where cdIndicador = 1004 "
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
        ' Any existing sequence rows for 1004 are deleted before the two inserts below. After a
        ' complete run the sequence therefore holds exactly (1004, 1, 'Civil') and (1004, 2,
        ' 'Militar') instead of gaining rows on each load. A failed DELETE ends CriaTabelas.
        If snpWork.EOF = False Then
            'existe, apagar
            glbSQL = "DELETE IndicadorFuncionalSequencia WHERE cdIndicador = 1004 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
        End If
   
        'não existe, inserir exemplos
        glbSQL = "INSERT INTO IndicadorFuncionalSequencia (cdIndicador, nrSequencia , dsSequencia)"
        ' This row is inserted without checking whether it already exists. It relies on the DELETE
        ' just above to have cleared the sequence.
        glbSQL = glbSQL + "Values (1004,1, 'Civil')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
            
        'não existe, inserir exemplos
        glbSQL = "INSERT INTO IndicadorFuncionalSequencia (cdIndicador, nrSequencia , dsSequencia)"
        ' This is the second fixed sequence entry, numbered 2. Its insert failure, like the first
        ' one's, is ignored by the empty Then branch.
        glbSQL = glbSQL + "Values (1004, 2, 'Militar')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
            
        If Not AuditaBaseDados("GP", "SiprevEscolaridade", "cdGrauEscolaridade", "", 0) Then

            ' ***** TABELA Escolaridade  *****
            glbSQL = "CREATE TABLE SiprevEscolaridade ("
            glbSQL = glbSQL + "cdGrauInstrucao Smallint NOT NULL ,"
            glbSQL = glbSQL + "cdGrauInstrucaoSIPREV Smallint NOT NULL)"
            
            ' This creates the mapping from the local cdGrauInstrucao to the SIPREV schooling
            ' code, without a primary key.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
         
        End If
        
        
        'APS-12023
        If Not AuditaBaseDados("GP", "SIPREV_SITUACAO_CONTRATO", "", "", 0) Then

            ' This is SQL Server syntax. PKID is an IDENTITY(1,1) surrogate key that starts at 1
            ' and grows by 1 per row, while the situation code lives in its own column.
            glbSQL = "CREATE TABLE SIPREV_SITUACAO_CONTRATO ("
            glbSQL = glbSQL & "PKID                 BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_SIPREV_SITUACAO_CONTRATO PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "CD_SITUACAO_CONTRATO INTEGER "
            glbSQL = glbSQL & ")"
                            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The unique index allows each CD_SITUACAO_CONTRATO to appear at most once, so a
            ' situation cannot be listed twice for SIPREV.
            glbSQL = "CREATE UNIQUE INDEX UX_SIPREV_SITUACAO_CONTRATO ON SIPREV_SITUACAO_CONTRATO "
            glbSQL = glbSQL & "(CD_SITUACAO_CONTRATO)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        
            ' This adds a foreign key to situacaoContrato.cdSituacaoContrato. WITH CHECK validates
            ' the rows already present, and ON DELETE CASCADE removes the matching row here when a
            ' situation is deleted from situacaoContrato.
            glbSQL = "        ALTER TABLE SIPREV_SITUACAO_CONTRATO  WITH CHECK "
            glbSQL = glbSQL + "ADD CONSTRAINT FK_SIPREV_SITUACAO_CONTRATO FOREIGN KEY(CD_SITUACAO_CONTRATO)"

            glbSQL = glbSQL + " References situacaoContrato(cdSituacaoContrato)"

            glbSQL = glbSQL & " ON DELETE CASCADE "
                            
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        'Relatório de Servidores do Magistério e Assistência - WBGS-619
        If Not AuditaBaseDados("GP", "SIPREVCARGOS", "CdTpMagisterio", "", 0) Then
            ' The column is added as nullable, so the ALTER succeeds on a table that already has
            ' rows. The UPDATE below then turns each NULL into 0.
            glbSQL = "ALTER TABLE SIPREVCARGOS ADD CdTpMagisterio INTEGER NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE SIPREVCARGOS SET CdTpMagisterio = 0 WHERE CdTpMagisterio IS NULL"
            ' Only rows still NULL are touched, so values already set are kept. A failure ends
            ' CriaTabelas before the final refresh.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
    
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        
    End Sub
      
    ''' <summary>
    ''' Loads the main window. It sets an hourglass pointer, places the window at the top left, and
    ''' makes it as wide as the screen and taller than it by 160 through supFormHeight. It then
    ''' records the specific menus, sets the system name and caption, and fills the status bar
    ''' before running the schema pass.
    ''' </summary>
    Private Sub MDIForm_Load()
        
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Me.Top = 0
            Me.Left = 0
            Me.Width = VB6Methods.Screen6.Width
            Call supFormHeight(Me, 160 + VB6Methods.Screen6.Height)
            
            Call subGravaMenusEspecificos()
                    
            glbnmSistema = "GPcetil - Gestão de Pessoal"

            ' EXEName is compared in upper case with "GP". When the program runs as GP, the form's
            ' own caption becomes glbCaption. Otherwise the form takes the glbCaption already held
            ' and also loads glbDtRef from LeDataReferencia. Both branches read the company name.
            If UCase(VB6Methods.App6.EXEName) = "GP" Then
                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
            Else
                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If
            
            ' The flag starts at 0, which shows the Admitidos panel and hides Demitidos.
            ' stbMDI_PanelClick flips both from here.
            glbHabiltaConsultaDemAtivos = 0
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False
            
            ' glbDtRef is shown as month/year. In the GP branch it is not assigned in this method,
            ' so the panel shows whatever value it already holds.
            stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            
            ' The pointer is restored before CriaTabelas, so the schema pass runs with the normal
            ' pointer. CriaTabelas has its own On Error Resume Next, so errors inside it are
            ' passed over there and do not reach this Catch.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call CriaTabelas()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Releases the global handles when the window unloads. On Error Resume Next ensures each close
    ''' is attempted even if an earlier one fails.
    ''' </summary>
    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        On Error Resume Next
        ' glbUsuarioXXX is closed only when glbPlataforma is 1. The two database handles below are
        ' closed only when they are not Nothing.
        If glbPlataforma = 1 Then glbUsuarioXXX.Close()
        If Not glbDataBaseEmpresa Is Nothing Then glbDataBaseEmpresa.Close()
        If Not glbDatabase Is Nothing Then glbDatabase.Close()
        ' glbHierarquiaMenus is cleared last, after the connections are closed.
        glbHierarquiaMenus = Nothing
        
    End Sub

    ''' <summary>
    ''' This is a gated handler: a False from supVerificaAutorizacao ends the click before
    ''' permissions, logging or the form.
    ''' </summary>
    Private Sub MenuEC_SIP_Click() Handles MenuEC_SIP.Click
        If supVerificaAutorizacao(MenuEC_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(MenuEC_SIP)
        supLog(MenuEC_SIP, "")
        Call frmSiprevEstadoCivil.Show(0, Nothing)
       
    End Sub

    ''' <summary>
    ''' Gated like the estado civil handler, opening the dependency degree mapping form.
    ''' </summary>
    Private Sub MenuGD_SIP_Click() Handles MenuGD_SIP.Click
        If supVerificaAutorizacao(MenuGD_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(MenuGD_SIP)
        supLog(MenuGD_SIP, "")
        Call frmSiprevGrauDependencia.Show(0, Nothing)
        
    End Sub
    
    ''' <summary>
    ''' Gated handler that opens frmSiprevGera after the permission read and log.
    ''' </summary>
    Private Sub menuGG_SIP_Click() Handles menuGG_SIP.Click
        If supVerificaAutorizacao(menuGG_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(menuGG_SIP)
        supLog(menuGG_SIP, "")
        Call frmSiprevGera.Show(0, Nothing)
       
    End Sub

    ''' <summary>
    ''' Gated handler for the leave motive mapping form.
    ''' </summary>
    Private Sub menuMA_SIP_Click() Handles menuMA_SIP.Click
        If supVerificaAutorizacao(menuMA_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(menuMA_SIP)
        supLog(menuMA_SIP, "")
        Call frmSiprevMotivoAfastamento.Show(0, Nothing)
    
    End Sub

    ''' <summary>
    ''' Gated handler for the organ and location form, whose table CriaTabelas extends with several
    ''' columns.
    ''' </summary>
    Private Sub menuOL_SIP_Click() Handles menuOL_SIP.Click
        If supVerificaAutorizacao(menuOL_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(menuOL_SIP)
        supLog(menuOL_SIP, "")
        Call frmSiprevOrgaoLotacao.Show(0, Nothing)
            
    End Sub
   
    ''' <summary>
    ''' Gated handler for the SIPREV parameter form.
    ''' </summary>
    Private Sub MenuPP_SIP_Click() Handles MenuPP_SIP.Click
        If supVerificaAutorizacao(MenuPP_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(MenuPP_SIP)
        supLog(MenuPP_SIP, "")
        Call frmSiprevParametrizacao.Show(0, Nothing)
       
    End Sub

    ''' <summary>
    ''' This handler has no authorization gate. glbItemSelect is set to "1" before Show, as in the
    ''' aposentadoria and serviço handlers.
    ''' </summary>
    Private Sub MenuTC_SIP_Click() Handles MenuTC_SIP.Click
        supLePermissoesFuncao(MenuTC_SIP)
        supLog(MenuTC_SIP, "")
        
        glbItemSelect = "1"
        Call frmSiprevManuCargo.Show(0, Nothing)
       
    End Sub

    ''' <summary>
    ''' Gated handler for the verbas mapping form.
    ''' </summary>
    Private Sub MenuTV_SIP_Click() Handles MenuTV_SIP.Click
        If supVerificaAutorizacao(MenuTV_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(MenuTV_SIP)
        supLog(MenuTV_SIP, "")
        Call frmSiprevVerbas.Show(0, Nothing)
        
    End Sub

    ''' <summary>
    ''' Gated handler for the employment link mapping form.
    ''' </summary>
    Private Sub MenuVO_SIP_Click() Handles MenuVO_SIP.Click
        If supVerificaAutorizacao(MenuVO_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(MenuVO_SIP)
        supLog(MenuVO_SIP, "")
        Call frmSiprevVinculo.Show(0, Nothing)
        
    End Sub

    Private Sub mnusaida_SIP_Click() Handles mnusaida_SIP.Click
        ' This is the same unload call as the toolbar exit. It has no Try, so an exception here
        ' propagates from the click.
        VB6Methods.Unload6(Me)
    End Sub

    Private Sub mnusobreajuda_SIP_Click() Handles mnusobreajuda_SIP.Click
        supLePermissoesFuncao(mnusobreajuda_SIP)
        ' WinHelp opens App6.HelpFile with command 3 and data 0. The return value is kept in
        ' glbErro and is not checked here.
        glbErro = WinHelp(Me.hWnd, VB6Methods.App6.HelpFile, 3, 0)
        
    End Sub

    Private Sub mnusobresobre_SIP_Click() Handles mnusobresobre_SIP.Click
        Dim objSobre As clsSobre

        ' The clsSobre object is created only after the authorization checks and permission reads
        ' pass. Logging and the window itself run inside the Try.
        If supVerificaAutorizacao(mnusobresobre_SIP, "") = False Then Exit Sub

        supLePermissoesFuncao(mnusobresobre_SIP)

        If Not supVerificaAutorizacao(mnusobresobre_SIP, "") Then Exit Sub

        supLePermissoesFuncao(mnusobresobre_SIP)
        objSobre = New clsSobre

        Try
            supLog(mnusobresobre_SIP, "")
            objSobre.MostraJanelaSobre()
            objSobre = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub mnuSupVisualiza_SIP_Click() Handles mnuSupVisualiza_SIP.Click
        If supVerificaAutorizacao(mnuSupVisualiza_SIP, "") = False Then Exit Sub
        supLePermissoesFuncao(mnuSupVisualiza_SIP)
        supLog(mnuSupVisualiza_SIP, "")
    End Sub

    ''' <summary>
    ''' The status bar reports clicks by panel name. Only the Admitidos and Demitidos panels react,
    ''' and a click on either one toggles the state.
    ''' </summary>
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
        Try
            Select Case parPanelName
            Case "Admitidos", "Demitidos"
                ' Starting from the 0 set at load, the first click negates the flag to true, so
                ' Admitidos hides and Demitidos shows. The second click brings back the load-time
                ' view.
                glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
End Class
