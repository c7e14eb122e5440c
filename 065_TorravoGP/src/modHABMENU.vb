' Sets the main window's menus from the current company record, the eSocial setting, the Active
' Directory flag and the module-license field in Parametros. It also writes the Ato Legal flag
' into the empresa table. The Parametros snapshot is held in glbSnapShot and is closed on both
' paths once the update has run.
Imports SULibrary

Module modHABMENU

    Public Sub HabilitaMenu()
        'HABILITA OU DESABILITA MENU CONFORME CONFIGURACAO DO CADASTRO E OUTRA VARIAVEIS DE AMBIENTE

        'MENU DE PROVISÃO

        If Not (EH_Modulo_Principal) Then : Exit Sub : End If

        ' Val turns an empty or non-numeric field into 0, which counts as False, so the provision
        ' menu is then disabled.
        glbParametro = Val(BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inProvisao", ""))
        If glbParametro = False Then
            mdiPrincipal.menuProvisao.Enabled = False
        End If

        If Not funHabilitaeSocial("SEMTAGESOCIAL", False) Then
            mdiPrincipal.menueSocial.Visible = False
            mdiPrincipal.mnuProcessoAdmJud.Visible = False
            mdiPrincipal.mnuPPP.Caption = "&PPP"
        Else
            mdiPrincipal.mnuPPP.Caption = "Registros SM&T"
        End If

        Dim sCaption As String = mdiPrincipal.mnuPPP.Caption
        sCaption = sCaption.Replace("&", String.Empty)
        ' For example, "Registros SM&T" becomes "      Registros SMT (&Y)". The ampersand is
        ' removed so that Y stays the only access key.
        mdiPrincipal.MenuR.Caption = String.Format("      {0} (&Y)", sCaption)
        mdiPrincipal.mnuProcessoAdmJud.Visible = True

        mdiPrincipal.mnuActiveDirectory.Visible = glbActiveDirectory
        mdiPrincipal.mnuActiveDirectory.Enabled = glbActiveDirectory

        glbSQL = "SELECT inLicencaModulos FROM Parametros"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snapshot, glbPlataforma) Then Exit Sub

        ' In VB, And binds tighter than Or. A license value of 6 gives 6 And 2 = 2, so the test is
        ' true; a value of 5 gives 0. A caption containing "DEMONSTRAÇÃO" also makes it true.
        If glbSnapShot("inLicencaModulos").Value And 2.0 Or InStr(UCase(mdiPrincipal.Caption), "DEMONSTRAÇÃO") > 0 Then
            ' This has no WHERE clause, so every company row gets the same flag.
            glbSQL = "UPDATE empresa set inUtilizaAtoLegal = -1"
        Else
            glbSQL = "UPDATE empresa set inUtilizaAtoLegal = 0"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            glbSnapShot.Close()
            Exit Sub
        End If
        glbSnapShot.Close()


        If AuditaBaseDados_AuditaDB("GP", "Empresa", "dsCustomizado", "", 0) Then
            glbParametro = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "dsCustomizado", "")
            ' A field that is blank or only spaces hides the custom menu and its separator.
            If Trim(glbParametro) = "" Then
                mdiPrincipal.Menumodulotraco2.Visible = False
                mdiPrincipal.MenuCustomizado.Visible = False
                mdiPrincipal.MenuCustomizado.Enabled = False
            Else
                mdiPrincipal.Menumodulotraco2.Visible = True
                mdiPrincipal.MenuCustomizado.Visible = True
                mdiPrincipal.MenuCustomizado.Enabled = True
            End If
            glbParametro = ""
        End If

        mdiPrincipal.mnuEventos.Visible = True
        mdiPrincipal.mnuDiagnostico.Visible = True
    End Sub
End Module
