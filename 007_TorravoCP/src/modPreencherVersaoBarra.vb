' Fills the main MDI window's caption and status bar with version, database and current-context
' text. subPreencheBarraTarefa builds the version text and its tooltip, and it writes nothing to
' the window when running without a user interface. The other three subs each overwrite the same
' "Descrição" panel, so whichever runs last decides what that panel shows.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Module modPreencherVersaoBarra


    Sub subPreencheBarraTarefa(ByVal parModulo As enumModulo)

        Dim strDB As String = "", strRelatorio As String = ""
        Dim strDescricaoRelease As String
        Dim cdRelease As String

        cdRelease = fugRetornaNumeroRelease()

        ' Fills strDB by reference; strDB later becomes the window caption.
        sugRetornaDadosModulo(parModulo, strDB, strRelatorio, "", 0)

        ' The mask prints ten digits with literal dots and a dash, so "1234567890" becomes
        ' "123.45.67-890".
        strDescricaoRelease = "Versão do Sistema: " & VB6Methods.Format6(cdRelease, "000\.00\.00-000", 0, 0)
        strDescricaoRelease = strDescricaoRelease & vbNewLine & "Versão dos Componentes: " & VB6Methods.Format6("5220100103", "000\.00\.00-000", 0, 0)

        ' Appending "" turns a missing property into text before Trim. The proxy block is added
        ' only when a proxy URL is set.
        If Trim(glbGenericas.PropriedadeTemporaria("URLProxy") & "") <> "" Then
            strDescricaoRelease = strDescricaoRelease & vbNewLine
            strDescricaoRelease = strDescricaoRelease & vbNewLine & "Configurações do GARMETIX LOGGER (PROXY)"
            strDescricaoRelease = strDescricaoRelease & vbNewLine & "URL: " & glbGenericas.PropriedadeTemporaria("UrlProxy")
            strDescricaoRelease = strDescricaoRelease & vbNewLine & "Usuário: " & glbGenericas.PropriedadeTemporaria("UsuarioProxy")
        End If

        ' In no-interface mode the window is never touched, though the text is still built.
        If Not fugModoSemInterfaceDeUsuario() Then

            mdiPrincipal.Caption = strDB
            ' The panel shows the short S:/C: form, while the tooltip carries the full text.
            mdiPrincipal.stbMDI.Panels("Versão").Text = "S:" & VB6Methods.Format6(cdRelease, "000\.00\.00-000", 0, 0) & " / C:" & VB6Methods.Format6("5220100103", "000\.00\.00-000", 0, 0) & ""
            mdiPrincipal.stbMDI.Panels("Versão").ToolTipText = strDescricaoRelease
            mdiPrincipal.stbMDI.Panels("Descrição").Text = "Exercício: " & Year(VariaveisGlobais.glbDtMovimento)

            ' The tooltip shows the DATABASE entry read from the ODBC connect string.
            mdiPrincipal.stbMDI.Panels("Plataforma").ToolTipText = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        End If

    End Sub

    Public Sub subPreencherExercicio()

        ' The year is written only for the listed systems. For other systems the panel keeps its
        ' current text.
        If glbSistema = enumSistema.TORRAVO_CP Or glbSistema = enumSistema.TORRAVO_ST Or glbSistema = enumSistema.TORRAVO_ST Then
            mdiPrincipal.stbMDI.Panels("Descrição").Text = "Exercício: " & Year(VariaveisGlobais.glbDtMovimento)
        End If

    End Sub

    Public Sub subPreencherInformacaoPPA()

        ' A DataInicial of zero means no PPA has been selected.
        If glbDadosPPA.DataInicial = 0 Then
            mdiPrincipal.stbMDI.Panels("Descrição").Text = "Nenhum PPA selecionado"
        Else
            mdiPrincipal.stbMDI.Panels("Descrição").Text = glbDadosPPA.dsAbreviada
        End If

    End Sub

    Public Sub subPreencherInformacaoLDO()

        mdiPrincipal.stbMDI.Panels("Descrição").Visible = True
        ' The year text is written first and then replaced when the year is 0, so "LDO 0" never
        ' remains on the panel.
        mdiPrincipal.stbMDI.Panels("Descrição").Text = "LDO " & glbDadosLDO.DtAnoReferencia
        If glbDadosLDO.DtAnoReferencia = 0 Then
            mdiPrincipal.stbMDI.Panels("Descrição").Text = "Nenhuma LDO selecionada"
        End If

    End Sub

End Module
