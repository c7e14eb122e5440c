' Lets the user edit the print setup of one report: title lines, data font and size, footer
' choice, line spacing, comments, up to six item parameters and margins. Form_Load sets help
' context IDs and button states, then tags the form so the first Form_Paint clears the fields
' (funLimpaForm) and then loads stored values (funCarregaDadosRelatorio). That order matters
' because loading fills only the title fields the clear step left visible. Values come from
' ParametrosRelatorio in the current entry system's database and from PPAConfiguracaoRelatorio in
' the PA database, keyed by report and entry-system code. sbbButtonBar_Grava reopens both tables
' in one transaction, splices the edited titles into the stored header text with funMoveCabecalho,
' inserts or updates the configuration row, then commits and closes the form. The behaviour relies
' on globals (glbcdRelatorio, glbnrTitulo1-3, glbdsParametro1-6, SISTEMA_ENTRADA) that must be set
' before the form opens.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Controller for the report configuration form. The base SUControlador receives the form, and the
''' WithEvents fields below are bound to that form's controls.
''' </summary>
Public Class clrConfiguracaoRelatorio
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Row of ParametrosRelatorio for glbcdRelatorio. It is opened on load and opened again on
    ''' save, so the stored header text is reread just before it is rewritten.
    ''' </summary>
    Private snpParametrosRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Row of PPAConfiguracaoRelatorio for this report and entry system. Whether it is at EOF
    ''' decides between INSERT and UPDATE in sbbButtonBar_Grava.
    ''' </summary>
    Private snpConfiguracaoRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Scratch holder for the stored header text being prepared or rewritten. funPreparaCabecalho
    ''' takes it ByRef, so it also receives that function's stripped text.
    ''' </summary>
    Private locCabecalho As String = ""
    ''' <summary>
    ''' Second title as shown after loading. On save it lets a cleared field still produce an update
    ''' that blanks dsCabecalho1, even though the field is now empty.
    ''' </summary>
    Private locdsTitulo2 As String = ""

    ''' <summary>
    ''' Set through PeriodoSelecao before Form_Load. It decides which extra buttons are enabled and
    ''' whether the comment frame and line-skip field are shown, and it is passed on to the
    ''' explanatory-note form.
    ''' </summary>
    Private glfPeriodoSelecao As enuPeriodoSelecaoNE

    Public WithEvents cboImprimeRodape As SUControls.ISUComboBox
    Public WithEvents ConfPrn As SUControls.SUCommonDialog
    Public WithEvents txtcdParametro1 As SUControls.ISUMask
    Public WithEvents mskcdParametro6 As SUControls.ISUMask
    Public WithEvents txtcdParametro4 As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents fraComentario As SUControls.ISUFrame
    Public WithEvents msknrSaltoLinhas As SUControls.ISUMask
    Public WithEvents MskTamFonDados As SUControls.ISUMask
    Public WithEvents txtdsFonte As SUControls.ISUMask
    Public WithEvents txtdsTitulo1 As SUControls.ISUMask
    Public WithEvents txtdsTitulo2 As SUControls.ISUMask
    Public WithEvents txtdsTitulo3 As SUControls.ISUMask
    Public WithEvents txtdsComentario1 As SUControls.ISUMask
    Public WithEvents txtdsComentario2 As SUControls.ISUMask
    Public WithEvents txtdsComentario3 As SUControls.ISUMask
    Public WithEvents txtcdParametro2 As SUControls.ISUMask
    Public WithEvents txtcdParametro3 As SUControls.ISUMask
    Public WithEvents txtcdParametro5 As SUControls.ISUMask
    Public WithEvents msknrMargemSuperior As SUControls.ISUMask
    Public WithEvents msknrMargemEsquerda As SUControls.ISUMask
    Public WithEvents lblImprimeRodape As SUControls.ISULabel
    Public WithEvents frmTitulos As SUControls.ISUFrame

    ''' <summary>
    ''' Passed on unchanged to the signature form opened from the button bar.
    ''' </summary>
    Public Property BloqueiaUnidadeGestora As Boolean
    ''' <summary>
    ''' When True, funLimpaForm disables the titles, margins and parameter fields and forces the
    ''' footer choice to "Sim".
    ''' </summary>
    Public Property BloqueiaConfiguracao As Boolean
    ''' <summary>
    ''' When True, funLimpaForm disables the margins and forces footer "Sim", but leaves the footer
    ''' combo enabled.
    ''' </summary>
    Public Property BloqueiaConfiguracaoMargemRodape As Boolean

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub cboImprimeRodape_DropDown()
        Me.cboImprimeRodape.Tag = "Drop Down"
    End Sub

    Public Sub cboImprimeRodape_Leave()
        supCampoPreenchido(Me.cboImprimeRodape)
    End Sub


    '================================================================================= 31-10-2016 
    ' Ajustada a DialogBox de fontes para poder selecionar a fonte 11 na lista de fontes
    '================================================================================= 31-10-2016

    Private Function DialogBoxFontes(ByVal parNome, ByVal parTamanho) As Boolean

        ' Fills the dialog from the current field values when they are non-blank, so it opens on
        ' the font already chosen.
        Me.ConfPrn.DialogTitle = "Seleção de Fontes"
        ' Dialog option flags, passed as a fixed value.
        Me.ConfPrn.Flags = 17670

        If Trim(parNome.Text) <> "" Then
            Me.ConfPrn.FontName = parNome.Text
        End If


        If Trim(parTamanho.Text) <> "" Then
            Me.ConfPrn.FontSize = CSng(parTamanho.Text)
        End If

        ' Setting Action opens the dialog. The values read back afterwards are what the user
        ' picked; a blank font name is treated as no choice, and the fields are left unchanged.
        Me.ConfPrn.Action = 4
        If Trim(Me.ConfPrn.FontName) <> "" Then
            parNome.Text = Me.ConfPrn.FontName
            ' The size goes back into the field rounded to zero decimal places, because the size
            ' field holds a whole number.
            parTamanho.Text = CStr(Round6(Me.ConfPrn.FontSize, 0))
            DialogBoxFontes = True
        Else
            DialogBoxFontes = False
        End If
    End Function

    ''' <summary>
    ''' Reuses the menu of an existing button bar, so this form's bar exposes the same buttons.
    ''' </summary>
    Public Sub SetButtonBar(ByVal buttonBar As SUControls.ISUButtonBar)
        Me.sbbButtonBar.Menu = buttonBar.Menu
    End Sub

    ''' <summary>
    ''' Lets the caller cap each comment line separately before the form is shown.
    ''' </summary>
    Public Sub SetMaxLengthComentario(ByVal MaxLength1 As Integer,
                                      ByVal MaxLength2 As Integer,
                                      ByVal MaxLength3 As Integer)
        Me.txtdsComentario1.MaxLength = MaxLength1
        Me.txtdsComentario2.MaxLength = MaxLength2
        Me.txtdsComentario3.MaxLength = MaxLength3
    End Sub


    Public Sub Form_Load()

        ' Holds the caller's help context ID while glbContextIDFuncao is temporarily replaced with
        ' this form's own ID.
        Dim resposta

        'Para tratamento do Help Context ID
        resposta = 0
        ' resposta was just set to 0, so this always copies the current global ID.
        If resposta = 0 Then
            resposta = glbContextIDFuncao
        End If

        ' Each entry system has its own form-level help ID. It must be in glbContextIDFuncao while
        ' subPoeHelpContexIdObjetos applies IDs to the form's objects, and it is restored right
        ' after.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbContextIDFuncao = 3099
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbContextIDFuncao = 1099
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbContextIDFuncao = 2099
        ElseIf SISTEMA_ENTRADA = "IAcetil" Then
            glbContextIDFuncao = 4099
        End If

        subPoeHelpContexIdObjetos(Me.Form)

        glbContextIDFuncao = resposta

        ' The restored caller ID picks a parameter-specific help ID for txtcdParametro1, and
        ' sometimes for txtcdParametro4 or mskcdParametro6. IDs are set only when
        ' supAmbienteDesktop() is true; the mask changes for parameter 6 apply in every
        ' environment.
        If SISTEMA_ENTRADA = "CPcetil" Then
            ' VB evaluates And before Or, so this matches the range 3311-3318 plus each listed
            ' single value.
            If resposta >= 3311 And resposta <= 3318 Or
                          resposta = 3321 Or
                          resposta = 3331 Or
                          resposta = 3332 Or
                          resposta = 3361 Or
                          resposta = 3371 Or
                          resposta = 3376 Or
                          resposta = 3391 Or
                          resposta = 3401 Or
                          resposta = 3412 Or
                          resposta = 3416 Or
                          resposta = 3515 Or
                          resposta = 3564 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309920
                End If

                If resposta = 3321 Then
                    If supAmbienteDesktop() Then
                        CObj(Me.mskcdParametro6).HelpContextID = 309921
                    End If

                    ' For these reports parameter 6 takes up to five digits.
                    Me.mskcdParametro6.MaxLength = 5
                    Me.mskcdParametro6.Mask = "#####"
                End If
            ElseIf resposta = 3512 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309926
                End If
            ElseIf resposta = 3560 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309927
                End If
            ElseIf resposta = 3573 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309922
                End If
            ElseIf resposta = 3579 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309923
                End If
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro4).HelpContextID = 309924
                End If
            ElseIf resposta = 3574 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309925
                End If
            ElseIf resposta = 3454 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309928
                End If
            ElseIf resposta = 3456 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309929
                End If
            ElseIf resposta = 3664 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309930
                End If
            End If
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            If resposta = 1309 Or
                          resposta = 1310 Or
                          resposta = 1318 Or
                          resposta = 1322 Or
                          resposta = 1329 Or
                          resposta = 1330 Or
                          resposta = 1338 Or
                          resposta = 1342 Or
                          resposta = 1348 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 109920
                End If

                If resposta = 1322 Then
                    If supAmbienteDesktop() Then
                        CObj(Me.mskcdParametro6).HelpContextID = 109921
                    End If

                    Me.mskcdParametro6.MaxLength = 5
                    Me.mskcdParametro6.Mask = "#####"
                End If
            ElseIf resposta = 1106 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 109922
                End If
            End If
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            If resposta = 2302 Or
               resposta = 2307 Or
               resposta = 2321 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 209920
                End If
            ElseIf resposta = 2342 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 209921
                End If
            ElseIf resposta = 2304 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 209926
                End If
            End If
        ElseIf SISTEMA_ENTRADA = "IAcetil" Then
            If supAmbienteDesktop() Then
                CObj(Me.Form).HelpContextID = 4099
            End If
            If resposta = 4246 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 409923
                End If
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro4).HelpContextID = 409924
                End If
            ElseIf resposta = 4241 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 409925
                End If
            ElseIf resposta = 3454 Then
                If supAmbienteDesktop() Then
                    CObj(Me.txtcdParametro1).HelpContextID = 309928
                End If
            End If
        End If

        supTornaLabelTransparente(Me.Form)

        supAtribuiPermissaoBotoes(Me.Form)

        supCentralizaForm(Me.Form)

        ' With no period selection, the signature and explanatory-note buttons are disabled.
        ' Otherwise the comment frame and line-skip field are hidden, and the note button is
        ' disabled only when the period does not exist.
        If glfPeriodoSelecao = enuPeriodoSelecaoNE.perNenhum Then
            Me.sbbButtonBar.Buttons("Assinatura").Enabled = False
            Me.sbbButtonBar.Buttons("Nota Explicativa").Enabled = False
        Else
            If glfPeriodoSelecao = enuPeriodoSelecaoNE.perNaoExiste Then
                Me.sbbButtonBar.Buttons("Nota Explicativa").Enabled = False
            End If
            Me.fraComentario.Visible = False
            Me.msknrSaltoLinhas.Visible = False
        End If

        ' List index 0 is "Não" and 1 is "Sim". The index itself is stored as idRodape, so this
        ' order must match the saved values.
        Me.cboImprimeRodape.AddItem("Não", -1)
        Me.cboImprimeRodape.AddItem("Sim", -1)

        ' Marker read by Form_Paint so the clear-and-load sequence runs on the first paint after
        ' loading, not in Form_Load.
        Me.Form.Tag = "#LIMPAR#"
    End Sub

    ''' <summary>
    ''' Must be assigned before Form_Load, because Form_Load reads it to set buttons and visibility.
    ''' </summary>
    Public WriteOnly Property PeriodoSelecao As enuPeriodoSelecaoNE
        Set(ByVal value As enuPeriodoSelecaoNE)
            glfPeriodoSelecao = value
        End Set
    End Property

    Public Sub Form_Paint()
        ' The tag is cleared first, so later repaints do not reset the fields and overwrite the
        ' user's edits.
        If Me.Form.Tag = "#LIMPAR#" Then
            Me.Form.Tag = ""

            ' funLimpaForm must run before loading: it decides which title fields are visible, and
            ' loading fills only visible ones.
            funLimpaForm()

            funCarregaDadosRelatorio()

            If supAmbienteDesktop() Then
                CObj(Me.Form).KeyPreview = True
            End If
        End If
    End Sub

    Private Sub funCarregaDadosRelatorio()

        locdsTitulo2 = ""

        ' With no report code the global is set to 0 and nothing is read, so the fields keep the
        ' cleared state from funLimpaForm.
        If IsNull(glbcdRelatorio) Then
            glbcdRelatorio = 0
        Else
            ' ParametrosRelatorio is read from the database of the current entry system; two of
            ' the systems share the same database handles.
            If SISTEMA_ENTRADA = "CPcetil" Or SISTEMA_ENTRADA = "IAcetil" Then
                glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & glbcdRelatorio
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TS_OPEN, glbPlataforma, snpParametrosRelatorio) Then
                    Exit Sub
                End If
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & glbcdRelatorio
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TS_OPEN, glbPlataforma, snpParametrosRelatorio) Then
                    Exit Sub
                End If
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & glbcdRelatorio
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, TS_OPEN, glbPlataforma, snpParametrosRelatorio) Then
                    Exit Sub
                End If
            End If

            ' The configuration row lives in the PA database and is filtered by both report and
            ' entry-system code, so each system keeps its own row for the same report.
            glbSQL = "SELECT * FROM PPAConfiguracaoRelatorio WHERE cdRelatorio = " & glbcdRelatorio
            glbSQL = glbSQL & " AND idSistemaEntrada = " & CInt(fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA))
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TS_OPEN, glbPlataforma, snpConfiguracaoRelatorio) Then
                Exit Sub
            End If

            If Not snpParametrosRelatorio.EOF Then
                Me.MskTamFonDados.Text = snpParametrosRelatorio("tmFonteDados").Value
                Me.txtdsFonte.Text = snpParametrosRelatorio("nmFonteDados").Value

                ' Each title is filled only if funLimpaForm showed it. The stored header is passed
                ' through funPreparaCabecalho to drop leading markup, then cut to the title's
                ' length limit. For example, with limit 10, "@@Relatorio Mensal" becomes
                ' "Relatorio " after Left, and Trim gives "Relatorio".
                If Me.txtdsTitulo1.Visible Then
                    Me.txtdsTitulo1.MaxLength = glbnrTitulo1
                    locCabecalho = If(IsNull(snpParametrosRelatorio("dsTituloPrincipal").Value), "", snpParametrosRelatorio("dsTituloPrincipal").Value)
                    Me.txtdsTitulo1.Text = Trim(Left(funPreparaCabecalho(locCabecalho), glbnrTitulo1))
                End If

                If Me.txtdsTitulo2.Visible Then
                    Me.txtdsTitulo2.MaxLength = glbnrTitulo2
                    locCabecalho = If(IsNull(snpParametrosRelatorio("dsCabecalho1").Value), "", snpParametrosRelatorio("dsCabecalho1").Value)
                    Me.txtdsTitulo2.Text = Trim(Left(funPreparaCabecalho(locCabecalho), glbnrTitulo2))
                    ' Remembers the loaded second title so that clearing it can be detected when
                    ' saving.
                    locdsTitulo2 = Me.txtdsTitulo2.Text
                End If

                If Me.txtdsTitulo3.Visible Then
                    Me.txtdsTitulo3.MaxLength = glbnrTitulo3
                    locCabecalho = If(IsNull(snpParametrosRelatorio("dsCabecalho2").Value), "", snpParametrosRelatorio("dsCabecalho2").Value)
                    Me.txtdsTitulo3.Text = Trim(Left(funPreparaCabecalho(locCabecalho), glbnrTitulo3))
                End If
            End If

            If Not snpConfiguracaoRelatorio.EOF Then
                ' Assumes idRodape holds 0 or 1, matching the combo's "Não"/"Sim" order.
                Me.cboImprimeRodape.ListIndex = snpConfiguracaoRelatorio("idRodape").Value
                Me.msknrSaltoLinhas.Text = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                Me.txtdsComentario1.Text = snpConfiguracaoRelatorio("dsComentario1").Value
                Me.txtdsComentario2.Text = snpConfiguracaoRelatorio("dsComentario2").Value
                Me.txtdsComentario3.Text = If(IsNull(snpConfiguracaoRelatorio("dsComentario3").Value), "", snpConfiguracaoRelatorio("dsComentario3").Value)
                ' Null parameter codes are shown as a single space, not as an empty string;
                ' parameter 6 falls back to 0 because it is numeric.
                Me.txtcdParametro1.Text = If(IsNull(snpConfiguracaoRelatorio("cdItemInformadoParametro1").Value), " ", snpConfiguracaoRelatorio("cdItemInformadoParametro1").Value)
                Me.txtcdParametro2.Text = If(IsNull(snpConfiguracaoRelatorio("cdItemInformadoParametro2").Value), " ", snpConfiguracaoRelatorio("cdItemInformadoParametro2").Value)
                Me.txtcdParametro3.Text = If(IsNull(snpConfiguracaoRelatorio("cdItemInformadoParametro3").Value), " ", snpConfiguracaoRelatorio("cdItemInformadoParametro3").Value)
                Me.txtcdParametro4.Text = If(IsNull(snpConfiguracaoRelatorio("cdItemInformadoParametro4").Value), " ", snpConfiguracaoRelatorio("cdItemInformadoParametro4").Value)
                Me.txtcdParametro5.Text = If(IsNull(snpConfiguracaoRelatorio("cdItemInformadoParametro5").Value), " ", snpConfiguracaoRelatorio("cdItemInformadoParametro5").Value)
                Me.mskcdParametro6.Text = If(IsNull(snpConfiguracaoRelatorio("cdItemInformadoParametro6").Value), 0, snpConfiguracaoRelatorio("cdItemInformadoParametro6").Value)
                Me.msknrMargemSuperior.Text = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                Me.msknrMargemEsquerda.Text = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
            Else
                ' Without a stored row the defaults are footer "Sim", two skipped lines, blank
                ' parameters and zero margins. These are what the INSERT in sbbButtonBar_Grava
                ' writes unless the user changes them.
                Me.cboImprimeRodape.ListIndex = 1
                Me.msknrSaltoLinhas.Text = "2"
                Me.txtcdParametro1.Text = " "
                Me.txtcdParametro2.Text = " "
                Me.txtcdParametro3.Text = " "
                Me.txtcdParametro4.Text = " "
                Me.txtcdParametro5.Text = " "
                Me.mskcdParametro6.Text = "0"
                Me.msknrMargemSuperior.Text = "0"
                Me.msknrMargemEsquerda.Text = "0"
            End If

            ' Both recordsets are closed here; sbbButtonBar_Grava opens them again before saving.
            snpParametrosRelatorio.Close()
            snpConfiguracaoRelatorio.Close()
        End If

        ' The unit captions are set even when no report was loaded.
        Me.msknrMargemSuperior.Description = "linhas"
        Me.msknrMargemEsquerda.Description = "espaços"

    End Sub

    Private Sub funLimpaForm()

        'Cabecalho.
        If glbnrTitulo1 <> Nothing Then
            Me.txtdsTitulo1.Text = Trim(glbdsTitulo1.Value)
            Me.txtdsTitulo1.MaxLength = glbnrTitulo1
            Me.txtdsTitulo1.Visible = True
        Else
            Me.txtdsTitulo1.Clear()
            Me.txtdsTitulo1.MaxLength = 50
            Me.txtdsTitulo1.Visible = False
        End If

        'Cabecalho.
        If glbnrTitulo2 <> 0 Then
            Me.txtdsTitulo2.Text = Trim(glbdsTitulo2.Value)
            Me.txtdsTitulo2.MaxLength = glbnrTitulo2
            Me.txtdsTitulo2.Visible = True
        Else
            Me.txtdsTitulo2.Clear()
            Me.txtdsTitulo2.MaxLength = 50
            Me.txtdsTitulo2.Visible = False
        End If

        'Cabecalho.
        If glbnrTitulo3 <> 0 Then
            Me.txtdsTitulo3.Text = Trim(glbdsTitulo3.Value)
            Me.txtdsTitulo3.MaxLength = glbnrTitulo3
            Me.txtdsTitulo3.Visible = True
        Else
            Me.txtdsTitulo3.Clear()
            Me.txtdsTitulo3.MaxLength = 50
            Me.txtdsTitulo3.Visible = False
        End If

        ' -1 leaves the footer combo with no selection until loaded values or defaults fill it.
        Me.cboImprimeRodape.ListIndex = -1

        Me.msknrSaltoLinhas.Text = "0"

        'Comentario.
        Me.txtdsComentario1.Clear()
        Me.txtdsComentario2.Clear()
        Me.txtdsComentario3.Clear()

        'Dados.
        Me.txtdsFonte.Clear()

        'Parametros.
        If Trim(glbdsParametro1.Value) <> "" Then
            Me.txtcdParametro1.Clear()
            Me.txtcdParametro1.Caption = Trim(glbdsParametro1.Value)
            Me.txtcdParametro1.Visible = True
        Else
            Me.txtcdParametro1.Clear()
            Me.txtcdParametro1.Caption = ""
            Me.txtcdParametro1.Visible = False
        End If

        If Trim(glbdsParametro2.Value) <> "" Then
            Me.txtcdParametro2.Clear()
            Me.txtcdParametro2.Caption = Trim(glbdsParametro2.Value)
            Me.txtcdParametro2.Visible = True
        Else
            Me.txtcdParametro2.Clear()
            Me.txtcdParametro2.Caption = ""
            Me.txtcdParametro2.Visible = False
        End If


        If Trim(glbdsParametro3.Value) <> "" Then
            Me.txtcdParametro3.Clear()
            Me.txtcdParametro3.Caption = Trim(glbdsParametro3.Value)
            Me.txtcdParametro3.Visible = True
        Else
            Me.txtcdParametro3.Clear()
            Me.txtcdParametro3.Caption = ""
            Me.txtcdParametro3.Visible = False
        End If

        If Trim(glbdsParametro4.Value) <> "" Then
            Me.txtcdParametro4.Clear()
            Me.txtcdParametro4.Caption = Trim(glbdsParametro4.Value)
            Me.txtcdParametro4.Visible = True
        Else
            Me.txtcdParametro4.Clear()
            Me.txtcdParametro4.Caption = ""
            Me.txtcdParametro4.Visible = False
        End If


        If Trim(glbdsParametro5.Value) <> "" Then
            Me.txtcdParametro5.Clear()
            Me.txtcdParametro5.Caption = Trim(glbdsParametro5.Value)
            Me.txtcdParametro5.Visible = True
        Else
            Me.txtcdParametro5.Clear()
            Me.txtcdParametro5.Caption = ""
            Me.txtcdParametro5.Visible = False
        End If


        If Trim(glbdsParametro6.Value) <> "" Then
            Me.mskcdParametro6.Clear()
            Me.mskcdParametro6.Caption = Trim(glbdsParametro6.Value)
            Me.mskcdParametro6.Visible = True
            ' When parameter 5 is absent, parameter 6 is moved (desktop only) to a position chosen
            ' by the highest-numbered parameter that is present among 4, 3, 2 and 1.
            If Trim(glbdsParametro5.Value) = "" Then
                If Trim(glbdsParametro4.Value) <> "" Then
                    If supAmbienteDesktop() Then
                        CObj(Me.mskcdParametro6).Top = 4260
                    End If
                ElseIf Trim(glbdsParametro3.Value) <> "" Then
                    If supAmbienteDesktop() Then
                        CObj(Me.mskcdParametro6).Top = 3900
                    End If
                ElseIf Trim(glbdsParametro2.Value) <> "" Then
                    If supAmbienteDesktop() Then
                        CObj(Me.mskcdParametro6).Top = 4620
                        CObj(Me.mskcdParametro6).Left = 480
                    End If
                ElseIf Trim(glbdsParametro1.Value) <> "" Then
                    If supAmbienteDesktop() Then
                        CObj(Me.mskcdParametro6).Top = 4460
                        CObj(Me.mskcdParametro6).Left = 480
                    End If
                ElseIf Trim(glbdsParametro1.Value) = "" Then
                    If supAmbienteDesktop() Then
                        CObj(Me.mskcdParametro6).Top = 4180
                        CObj(Me.mskcdParametro6).Left = 480
                    End If
                End If
            End If
        Else
            Me.mskcdParametro6.Clear()
            Me.mskcdParametro6.Caption = ""
            Me.mskcdParametro6.Visible = False
        End If

        ' The form shrinks by 330 for each empty parameter row, counted from the bottom. The
        ' checks are nested, so an upper row is removed only if every row below it was. Example:
        ' only parameter 1 set gives two empty rows (3/6 and 2/5), so the height drops by 660; the
        ' 1/4 row stays.
        If supAmbienteDesktop() Then
            If Trim(glbdsParametro3.Value) = "" And _
               Trim(glbdsParametro6.Value) = "" Then
                CObj(Me.Form).Height = CObj(Me.Form).Height - 330

                If Trim(glbdsParametro2.Value) = "" And _
                   Trim(glbdsParametro5.Value) = "" Then
                    CObj(Me.Form).Height = CObj(Me.Form).Height - 330

                    If Trim(glbdsParametro1.Value) = "" And _
                       Trim(glbdsParametro4.Value) = "" Then
                        CObj(Me.Form).Height = CObj(Me.Form).Height - 330
                    End If
                End If
            End If
        End If

        ' Report 830 hides the font, line-skip, footer and title controls.
        If glbcdRelatorio = 830 Then
            Me.txtdsFonte.Visible = False
            Me.MskTamFonDados.Visible = False
            Me.msknrSaltoLinhas.Visible = False
            Me.lblImprimeRodape.Visible = False '' 11/10/2017
            Me.cboImprimeRodape.Visible = False
            Me.frmTitulos.Visible = False
        End If

        ' Report 846 locks the three titles, hides their frame and returns focus to the footer
        ' combo.
        If glbcdRelatorio = 846 Then 'Abertura Exclusivo - Tela em conjunto com ORretvz
            Me.txtdsTitulo1.Enabled = False
            Me.txtdsTitulo2.Enabled = False
            Me.txtdsTitulo3.Enabled = False
            Me.frmTitulos.Visible = False
            supVoltaCampo(Me.cboImprimeRodape)
        End If

        If Me.BloqueiaConfiguracao Then
            Me.txtdsTitulo1.Enabled = False
            Me.txtdsTitulo2.Enabled = False
            Me.txtdsTitulo3.Enabled = False
            Me.frmTitulos.Enabled = False
            Me.msknrMargemSuperior.Enabled = False
            Me.msknrMargemEsquerda.Enabled = False
            Me.txtcdParametro1.Enabled = False
            Me.txtcdParametro2.Enabled = False
            Me.txtcdParametro3.Enabled = False
            Me.txtcdParametro4.Enabled = False
            Me.txtcdParametro5.Enabled = False
            Me.mskcdParametro6.Enabled = False
            Me.lblImprimeRodape.Enabled = False '' 11/10/2017
            ' Forcing ListIndex 1 here means a locked form saves footer "Sim" unless a stored row
            ' later sets another index.
            Me.cboImprimeRodape.ListIndex = 1 '' 11/10/2017
            Me.cboImprimeRodape.Enabled = False '' 11/10/2017

        End If

        If Me.BloqueiaConfiguracaoMargemRodape Then '' 11/10/2017

            Me.lblImprimeRodape.Enabled = False '' 11/10/2017
            Me.cboImprimeRodape.ListIndex = 1 '' 11/10/2017
            Me.cboImprimeRodape.Enabled = True '' 11/10/2017
            Me.msknrMargemSuperior.Enabled = False '' 11/10/2017
            Me.msknrMargemEsquerda.Enabled = False '' 11/10/2017
        End If

        ' Runs last, so the title frame's visibility is recomputed from the three title fields
        ' after any earlier assignment to it.
        Me.frmTitulos.Visible = Me.txtdsTitulo1.Visible OrElse Me.txtdsTitulo2.Visible OrElse Me.txtdsTitulo3.Visible

    End Sub

    ''' <summary>
    ''' Builds the new stored header. It keeps the markup characters (&lt;, &gt;, @, spaces) that
    ''' come before the old text, inserts the new text padded with spaces to pTamNovoPar, then
    ''' appends whatever of the old header lies beyond the built length. Example: old = "&lt;@"
    ''' followed by 48 more characters (length 50), new = "NOVO", size 10. No left padding is added
    ''' (length ≥ 42), the prefix is "&lt;@", then "NOVO" plus 6 spaces (12 characters so far), then
    ''' old characters 13 to 50. The result is again 50 long.
    ''' </summary>
    Private Function funMoveCabecalho(ByVal pParametro As Object, ByRef pNovopar As Object, ByVal pTamNovoPar As Short) As String 'Trata palavras grandes ( maior que o campo)
        Dim locPos As Short
        Dim locTamNovoParametro As String = ""

        pNovopar = Trim(pNovopar)
        ' A stored header shorter than 42 characters gets the new text right-aligned by left
        ' padding. For a 5-character header, 37 spaces go before the new text.
        If Len6(pParametro) < 42 Then
            pNovopar = String6(42 - Len6(pParametro), " ") & pNovopar
        End If

        ' Finds the first character that is not blank or markup. If every character is markup,
        ' locPos ends at one past the length.
        For locPos = 1 To Len6(pParametro)
            If Trim(Mid(pParametro, locPos, 1)) <> "" And Not Mid(pParametro, locPos, 1) = "<" And Not Mid(pParametro, locPos, 1) = ">" And Not Mid(pParametro, locPos, 1) = "@" And Not Mid(pParametro, locPos, 1) = " " Then
                Exit For
            End If
        Next

        ' When the old header is all markup, the prefix instead runs from the start to one
        ' character past the first non-blank character.
        If locPos > Len6(pParametro) Then
            For locPos = 1 To Len6(pParametro)
                If Trim(Mid(pParametro, locPos, 1)) <> "" And Not Mid(pParametro, locPos, 1) = " " Then
                    Exit For
                End If
            Next
            locTamNovoParametro = Mid(pParametro, 1, locPos + 1) & pNovopar & String6(If(pTamNovoPar - Len6(pNovopar) > 0, pTamNovoPar - Len6(pNovopar), 0), " ")
        Else
            locTamNovoParametro = Mid(pParametro, 1, locPos - 1) & pNovopar & String6(If(pTamNovoPar - Len6(pNovopar) > 0, pTamNovoPar - Len6(pNovopar), 0), " ")
        End If

        ' The tail length is clamped at 0, so a result already as long as the old header gets
        ' nothing appended.
        funMoveCabecalho = locTamNovoParametro & Mid(pParametro, Len6(locTamNovoParametro) + 1, If(Len6(pParametro) > Len6(locTamNovoParametro), Len6(pParametro) - Len6(locTamNovoParametro), 0))

    End Function

    Private Function funPreparaCabecalho(ByRef pParametro As String) As String
        Dim locPos As Short
        Dim locRetorno As String

        pParametro = Trim(pParametro)
        For locPos = 1 To Len6(pParametro)
            If Trim(Mid$(pParametro, locPos, 1)) <> "" And Mid$(pParametro, locPos, 1) <> "<" And Mid$(pParametro, locPos, 1) <> ">" And Mid$(pParametro, locPos, 1) <> "@" Then
                Exit For
            End If
        Next

        ' When the first non-markup character is at or past the last position, the whole header is
        ' treated as empty.
        If locPos >= Len6(pParametro) Then
            pParametro = ""
        Else
            pParametro = Mid(pParametro, locPos, Len6(pParametro) - locPos + 1)
        End If

        ' Without a "<", locPos ends at length + 1, and the Mid below returns the whole remaining
        ' text.
        For locPos = 1 To Len6(pParametro)
            If Mid$(pParametro, locPos, 1) = "" Or Mid$(pParametro, locPos, 1) = "<" Then
                Exit For
            End If
        Next

        If locPos >= Len6(pParametro) And Len6(pParametro) = 0 Then
            locRetorno = ""
        Else
            locRetorno = Trim(Mid(pParametro, 1, locPos + 1))
        End If

        funPreparaCabecalho = locRetorno

    End Function

    ''' <summary>
    ''' Resets the period selection and the unit-lock flag when the form closes.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        glfPeriodoSelecao = 0
        Me.BloqueiaUnidadeGestora = False
    End Sub

    Public Sub mskcdParametro6_KeyPress(ByRef KeyAscii As Short)
        ' Converts the key to upper case, then allows only digits, A-Z and Backspace; any other
        ' key becomes 0 and is discarded. And binds tighter than Or: "b" becomes "B" (66) and is
        ' accepted, "-" (45) is rejected.
        KeyAscii = Asc(UCase(Chr6(KeyAscii)))
        If KeyAscii < Asc("0") And KeyAscii <> vbKeyBack Or KeyAscii > Asc("9") And KeyAscii < Asc("A") Or KeyAscii > Asc("Z") Then
            KeyAscii = 0
        End If
    End Sub

    Public Sub sbbButtonBar_Grava()

        ' Processes pending UI events first, so the last edit is committed before fields are read.
        DoEvents6()

        On Error GoTo Trata_Erro

        ' Comments need at least one skipped line; if either of the first two comments has text
        ' and the value is below 1, it becomes 2.
        If Val(Me.msknrSaltoLinhas.Text) < 1 And (Trim(Me.txtdsComentario1.Text) <> "" Or Trim(Me.txtdsComentario2.Text) <> "") Then
            Me.msknrSaltoLinhas.Text = "2"
        End If

        ' Everything below, through the commit, runs in one transaction, and multi-user access is
        ' locked first.
        sugBeginTrans()

        SugBloqueiaAcessoMultiUsuario()

        ' Reads the current stored headers again, because funMoveCabecalho rebuilds each title
        ' from the stored text, not from the form.
        If SISTEMA_ENTRADA = "CPcetil" Or SISTEMA_ENTRADA = "IAcetil" Then
            glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & glbcdRelatorio
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TS_OPEN, glbPlataforma, snpParametrosRelatorio) Then
                Exit Sub
            End If
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & glbcdRelatorio
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TS_OPEN, glbPlataforma, snpParametrosRelatorio) Then
                Exit Sub
            End If
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & glbcdRelatorio
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, TS_OPEN, glbPlataforma, snpParametrosRelatorio) Then
                Exit Sub
            End If
        End If
        glbSQL = "SELECT * FROM PPAConfiguracaoRelatorio WHERE cdRelatorio = " & glbcdRelatorio
        glbSQL = glbSQL & " AND idSistemaEntrada = " & CInt(fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA))
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TS_OPEN, glbPlataforma, snpConfiguracaoRelatorio) Then
            Exit Sub
        End If

        ' Without a ParametrosRelatorio row, titles and fonts are not saved, but the configuration
        ' row below still is.
        If Not snpParametrosRelatorio.EOF Then
            ' Clauses are appended only for visible titles. Whether a leading comma is needed
            ' depends on which clauses came before, so the visibility checks here must stay in
            ' step with each other.
            glbSQL = "UPDATE ParametrosRelatorio" & " SET "

            If Me.txtdsTitulo1.Visible Then
                locCabecalho = If(IsNull(snpParametrosRelatorio("dsTituloPrincipal").Value), "", snpParametrosRelatorio("dsTituloPrincipal").Value)

                glbSQL = glbSQL & "dsTituloPrincipal = " & Chr(34) & supDuplicaAspas(funMoveCabecalho(locCabecalho, Me.txtdsTitulo1.Text, glbnrTitulo1)) & Chr(34)
                glbSQL = glbSQL & ", nmFonteTitulo = " & Chr(34) & supDuplicaAspas(Me.txtdsFonte.Text) & Chr(34)
            End If

            ' The second title is written when visible and either has text now or had text when
            ' loaded. This lets clearing the field blank dsCabecalho1 instead of skipping it.
            If Me.txtdsTitulo2.Visible And (Me.txtdsTitulo2.Text <> "" Or locdsTitulo2 <> "") Then
                If Me.txtdsTitulo2.Text = "" Then
                    ' The cleared case cuts the title's length from the end of the stored header
                    ' and zeroes the global length glbnrTitulo2.
                    locCabecalho = Left$(snpParametrosRelatorio("dsCabecalho1").Value, Len6(snpParametrosRelatorio("dsCabecalho1").Value) - glbnrTitulo2)
                    glbnrTitulo2 = 0
                Else
                    locCabecalho = If(IsNull(snpParametrosRelatorio("dsCabecalho1").Value), "", snpParametrosRelatorio("dsCabecalho1").Value)
                End If
                If Me.txtdsTitulo1.Visible Then
                    glbSQL = glbSQL & ", "
                End If

                If Trim(Me.txtdsTitulo2.Text) = "" Then
                    glbSQL = glbSQL & "dsCabecalho1 = " & funSQLAjustaString("")
                Else
                    glbSQL = glbSQL & "dsCabecalho1 = " & Chr(34) & supDuplicaAspas(funMoveCabecalho(locCabecalho, Me.txtdsTitulo2.Text, glbnrTitulo2)) & Chr(34)
                End If
                glbSQL = glbSQL & ", nmFonteCabecalho1 = " & Chr(34) & supDuplicaAspas(Me.txtdsFonte.Text) & Chr(34)
            End If


            If Me.txtdsTitulo3.Visible Then
                locCabecalho = If(IsNull(snpParametrosRelatorio("dsCabecalho2").Value), "", snpParametrosRelatorio("dsCabecalho2").Value)
                If Me.txtdsTitulo1.Visible Or Me.txtdsTitulo2.Visible Then
                    glbSQL = glbSQL & ", dsCabecalho2 = " & Chr(34) & supDuplicaAspas(funMoveCabecalho(locCabecalho, Me.txtdsTitulo3.Text, glbnrTitulo3)) & Chr(34)
                Else
                    glbSQL = glbSQL & "dsCabecalho2 = " & Chr(34) & supDuplicaAspas(funMoveCabecalho(locCabecalho, Me.txtdsTitulo3.Text, glbnrTitulo3)) & Chr(34)
                End If
                glbSQL = glbSQL & ", nmFonteCabecalho2 = " & Chr(34) & supDuplicaAspas(Me.txtdsFonte.Text) & Chr(34)
            End If

            ' Repeats the conditions above (And binds tighter than Or) to decide whether
            ' nmFonteDados is the first clause and so needs no comma.
            If Me.txtdsTitulo1.Visible Or Me.txtdsTitulo2.Visible And (Me.txtdsTitulo2.Text <> "" Or locdsTitulo2 <> "") Or Me.txtdsTitulo3.Visible Then
                glbSQL = glbSQL & ", nmFonteDados = " & Chr(34) & supDuplicaAspas(Me.txtdsFonte.Text) & Chr(34)
            Else
                glbSQL = glbSQL & "nmFonteDados = " & Chr(34) & supDuplicaAspas(Me.txtdsFonte.Text) & Chr(34)
            End If

            ' One size field drives all four font sizes; non-numeric text is saved as 0.
            glbSQL = glbSQL & ", tmFonteTitulo = " & If(IsNumeric6(Me.MskTamFonDados.Text) = True, Me.MskTamFonDados.Text, 0)
            glbSQL = glbSQL & ", tmFonteCabecalho1 = " & If(IsNumeric6(Me.MskTamFonDados.Text) = True, Me.MskTamFonDados.Text, 0)
            glbSQL = glbSQL & ", tmFonteCabecalho2 = " & If(IsNumeric6(Me.MskTamFonDados.Text) = True, Me.MskTamFonDados.Text, 0)
            glbSQL = glbSQL & ", tmFonteDados = " & If(IsNumeric6(Me.MskTamFonDados.Text) = True, Me.MskTamFonDados.Text, 0)
            glbSQL = glbSQL & " WHERE cdRelatorio = " & glbcdRelatorio

            If SISTEMA_ENTRADA = "CPcetil" Or SISTEMA_ENTRADA = "IAcetil" Then
                ' A failed UPDATE is rolled back, both recordsets are closed, and control jumps to
                ' the error handler, which rolls back again and shows the message.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TS_EXECUTE, glbPlataforma) Then
                    sugRollback()

                    snpParametrosRelatorio.Close()
                    snpConfiguracaoRelatorio.Close()

                    GoTo Trata_Erro
                End If
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TS_EXECUTE, glbPlataforma) Then
                    sugRollback()

                    snpParametrosRelatorio.Close()
                    snpConfiguracaoRelatorio.Close()

                    GoTo Trata_Erro
                End If
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, TS_EXECUTE, glbPlataforma) Then
                    sugRollback()

                    snpParametrosRelatorio.Close()
                    snpConfiguracaoRelatorio.Close()

                    GoTo Trata_Erro
                End If
            End If
        End If

        ' No configuration row means INSERT, otherwise UPDATE. Both write the same columns, keyed
        ' by report and entry-system code.
        If snpConfiguracaoRelatorio.EOF Then
            glbSQL = "INSERT INTO PPAConfiguracaoRelatorio" &
                            " (" &
                            "cdRelatorio, " &
                            "idRodape, " &
                            "nrLinhasSalto, " &
                            "dsComentario1, " &
                            "dsComentario2, " &
                            "dsComentario3, " &
                            "cdItemInformadoParametro1, " &
                            "cdItemInformadoParametro2, " &
                            "cdItemInformadoParametro3, " &
                            "cdItemInformadoParametro4, " &
                            "cdItemInformadoParametro5, " &
                            "cdItemInformadoParametro6, " &
                            "nrLinhasMargemSuperior, " &
                            "nrEspacosMargemEsquerda, " &
                            "idSistemaEntrada) " &
                            "VALUES (" &
                            glbcdRelatorio
            ' The combo index is stored directly as idRodape: 0 for "Não", 1 for "Sim", -1 if
            ' nothing is selected.
            glbSQL = glbSQL & ", " & Me.cboImprimeRodape.ListIndex
            glbSQL = glbSQL & ", " & If(IsNumeric6(Me.msknrSaltoLinhas.Text) = True, Me.msknrSaltoLinhas.Text, 0)
            ' Empty comments are stored as a single space.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(Me.txtdsComentario1.Text) = "", " ", Me.txtdsComentario1.Text)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(Me.txtdsComentario2.Text) = "", " ", Me.txtdsComentario2.Text)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(Me.txtdsComentario3.Text) = "", " ", Me.txtdsComentario3.Text)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Me.txtcdParametro1.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Me.txtcdParametro2.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Me.txtcdParametro3.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Me.txtcdParametro4.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Me.txtcdParametro5.Text) & Chr(34)
            ' Val turns non-numeric text into 0 for parameter 6 and the margins.
            glbSQL = glbSQL & ", " & Val(Me.mskcdParametro6.Text)
            glbSQL = glbSQL & ", " & Val(Me.msknrMargemSuperior.Text)
            glbSQL = glbSQL & ", " & Val(Me.msknrMargemEsquerda.Text)
            glbSQL = glbSQL & ", " & Val(fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA)) & ")"
        Else
            glbSQL = "UPDATE PPAConfiguracaoRelatorio" & " SET "
            glbSQL = glbSQL & "idRodape = " & Me.cboImprimeRodape.ListIndex
            glbSQL = glbSQL & ", nrLinhasSalto = " & If(IsNumeric6(Me.msknrSaltoLinhas.Text) = True, Me.msknrSaltoLinhas.Text, 0)
            glbSQL = glbSQL & ", dsComentario1 = " & Chr(34) & supDuplicaAspas(If(Trim(Me.txtdsComentario1.Text) = "", " ", Me.txtdsComentario1.Text)) & Chr(34)
            glbSQL = glbSQL & ", dsComentario2 = " & Chr(34) & supDuplicaAspas(If(Trim(Me.txtdsComentario2.Text) = "", " ", Me.txtdsComentario2.Text)) & Chr(34)
            glbSQL = glbSQL & ", dsComentario3 = " & Chr(34) & supDuplicaAspas(If(Trim(Me.txtdsComentario3.Text) = "", " ", Me.txtdsComentario3.Text)) & Chr(34)
            glbSQL = glbSQL & ", cdItemInformadoParametro1 = " & Chr(34) & supDuplicaAspas(Me.txtcdParametro1.Text) & Chr(34)
            glbSQL = glbSQL & ", cdItemInformadoParametro2 = " & Chr(34) & supDuplicaAspas(Me.txtcdParametro2.Text) & Chr(34)
            glbSQL = glbSQL & ", cdItemInformadoParametro3 = " & Chr(34) & supDuplicaAspas(Me.txtcdParametro3.Text) & Chr(34)
            glbSQL = glbSQL & ", cdItemInformadoParametro4 = " & Chr(34) & supDuplicaAspas(Me.txtcdParametro4.Text) & Chr(34)
            glbSQL = glbSQL & ", cdItemInformadoParametro5 = " & Chr(34) & supDuplicaAspas(Me.txtcdParametro5.Text) & Chr(34)
            glbSQL = glbSQL & ", cdItemInformadoParametro6 = " & Val(Me.mskcdParametro6.Text)
            glbSQL = glbSQL & ", nrLinhasMargemSuperior = " & Val(Me.msknrMargemSuperior.Text)
            glbSQL = glbSQL & ", nrEspacosMargemEsquerda = " & Val(Me.msknrMargemEsquerda.Text)
            glbSQL = glbSQL & " WHERE cdRelatorio = " & glbcdRelatorio
            glbSQL = glbSQL & " AND idSistemaEntrada = " & Val(fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA))
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TS_EXECUTE, glbPlataforma) Then
            sugRollback()

            snpParametrosRelatorio.Close()
            snpConfiguracaoRelatorio.Close()

            GoTo Trata_Erro
        Else

            ' On success both recordsets are closed before the commit; Grava is then disabled and
            ' the form closed.
            snpParametrosRelatorio.Close()
            snpConfiguracaoRelatorio.Close()

            sugCommitTrans()

            Me.sbbButtonBar.Buttons("Grava").Enabled = False

            supFechaForm()
        End If

        Exit Sub

' Reached from runtime errors and from failed writes: rolls back, reports the error and resets the
' form.
Trata_Erro:
        sugRollback()

        ' Trata erro.
        sugTrataMensagensSistema()

        supLimpaForm(Me.Form)

    End Sub

    ''' <summary>
    ''' Opens the signature or explanatory-note form as a modal window for the same report code. The
    ''' signature form receives the unit-lock flag and skips its authorization check; the note form
    ''' receives the period selection.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Select Case parEvento
            Case "Assinatura"
                Dim assinaturas = supInicializaFormModal(Of frmConfigAssinaturaRelatorio, clrConfigAssinaturaRelatorio)()
                assinaturas.IgnoraAutorizacao = True
                assinaturas.Relatorio = glbcdRelatorio
                assinaturas.BloqueiaUnidadeGestora = BloqueiaUnidadeGestora
                supAbreFormModal(assinaturas, "", True)
            Case "Nota Explicativa"
                Dim notas = supInicializaFormModal(Of frmNotaExplicativaRelatorio, clrNotaExplicativaRelatorio)()
                notas.Relatorio = glbcdRelatorio
                notas.PeriodoSelecao = glfPeriodoSelecao
                supAbreFormModal(notas, "", True)
        End Select
    End Sub

    ''' <summary>
    ''' Same filter as mskcdParametro6_KeyPress: upper-case letters, digits and Backspace only.
    ''' </summary>
    Public Sub txtcdParametro1_KeyPress(ByRef KeyAscii As Short)
        KeyAscii = Asc(UCase(Chr6(KeyAscii)))
        If KeyAscii < Asc("0") And KeyAscii <> vbKeyBack Or KeyAscii > Asc("9") And KeyAscii < Asc("A") Or KeyAscii > Asc("Z") Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Accepts the text only if it equals one of the single characters in glbcdValidaParametro1.
    ''' Example: with "ABC" allowed, "B" stops the loop at 2 and passes; "D" leaves locPos at 4 &gt;
    ''' 3 and fails. An empty allowed list always fails. On failure this field calls
    ''' supCampoPreenchido, while parameters 2-5 call supVoltaCampo.
    ''' </summary>
    Public Sub txtcdParametro1_Leave()
        Dim locPos As Short

        For locPos = 1 To Len6(Trim(glbcdValidaParametro1.Value))
            If Me.txtcdParametro1.Text = Mid$(Trim(glbcdValidaParametro1.Value), locPos, 1) Then
                Exit For
            End If
        Next

        If locPos > Len6(Trim(glbcdValidaParametro1.Value)) Then
            supCampoPreenchido(Me.txtcdParametro1)
        End If
    End Sub

    Public Sub txtcdParametro2_KeyPress(ByRef KeyAscii As Short)
        KeyAscii = Asc(UCase(Chr6(KeyAscii)))
        If KeyAscii < Asc("0") And KeyAscii <> vbKeyBack Or KeyAscii > Asc("9") And KeyAscii < Asc("A") Or KeyAscii > Asc("Z") Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Same single-character check against glbcdValidaParametro2; a text that matches no character
    ''' calls supVoltaCampo for this field.
    ''' </summary>
    Public Sub txtcdParametro2_Leave()
        Dim locPos As Short

        For locPos = 1 To Len6(Trim(glbcdValidaParametro2.Value))
            If Me.txtcdParametro2.Text = Mid$(Trim(glbcdValidaParametro2.Value), locPos, 1) Then
                Exit For
            End If
        Next

        If locPos > Len6(Trim(glbcdValidaParametro2.Value)) Then
            supVoltaCampo(Me.txtcdParametro2)
        End If
    End Sub

    Public Sub txtcdParametro3_KeyPress(ByRef KeyAscii As Short)
        KeyAscii = Asc(UCase(Chr6(KeyAscii)))
        If KeyAscii < Asc("0") And KeyAscii <> vbKeyBack Or KeyAscii > Asc("9") And KeyAscii < Asc("A") Or KeyAscii > Asc("Z") Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Same check against glbcdValidaParametro3, with supVoltaCampo on no match.
    ''' </summary>
    Public Sub txtcdParametro3_Leave()
        Dim locPos As Short

        For locPos = 1 To Len6(Trim(glbcdValidaParametro3.Value))
            If Me.txtcdParametro3.Text = Mid$(Trim(glbcdValidaParametro3.Value), locPos, 1) Then
                Exit For
            End If
        Next

        If locPos > Len6(Trim(glbcdValidaParametro3.Value)) Then
            supVoltaCampo(Me.txtcdParametro3)
        End If
    End Sub

    Public Sub txtcdParametro4_KeyPress(ByRef KeyAscii As Short)
        KeyAscii = Asc(UCase(Chr6(KeyAscii)))
        If KeyAscii < Asc("0") And KeyAscii <> vbKeyBack Or KeyAscii > Asc("9") And KeyAscii < Asc("A") Or KeyAscii > Asc("Z") Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Same check against glbcdValidaParametro4, with supVoltaCampo on no match.
    ''' </summary>
    Public Sub txtcdParametro4_Leave()
        Dim locPos As Short

        For locPos = 1 To Len6(Trim(glbcdValidaParametro4.Value))
            If Me.txtcdParametro4.Text = Mid$(Trim(glbcdValidaParametro4.Value), locPos, 1) Then
                Exit For
            End If
        Next

        If locPos > Len6(Trim(glbcdValidaParametro4.Value)) Then
            supVoltaCampo(Me.txtcdParametro4)
        End If
    End Sub

    Public Sub txtcdParametro5_KeyPress(ByRef KeyAscii As Short)
        KeyAscii = Asc(UCase(Chr6(KeyAscii)))
        If KeyAscii < Asc("0") And KeyAscii <> vbKeyBack Or KeyAscii > Asc("9") And KeyAscii < Asc("A") Or KeyAscii > Asc("Z") Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Same check against glbcdValidaParametro5, with supVoltaCampo on no match.
    ''' </summary>
    Public Sub txtcdParametro5_Leave()
        Dim locPos As Short

        For locPos = 1 To Len6(Trim(glbcdValidaParametro5.Value))
            If Me.txtcdParametro5.Text = Mid$(Trim(glbcdValidaParametro5.Value), locPos, 1) Then
                Exit For
            End If
        Next

        If locPos > Len6(Trim(glbcdValidaParametro5.Value)) Then
            supVoltaCampo(Me.txtcdParametro5)
        End If
    End Sub

    Public Sub txtdsFonte_ButtonClick()
        ' The dialog's True/False result is stored in the global glbErro.
        glbErro = DialogBoxFontes(Me.txtdsFonte, Me.MskTamFonDados)
    End Sub

    Public Sub txtdsTitulo1_Leave()
        ' Hidden titles are skipped. A visible one goes to supCampoPreenchido only after
        ' supValidaCampo accepts it.
        If Me.txtdsTitulo1.Visible Then
            If supValidaCampo(Me.txtdsTitulo1) Then
                supCampoPreenchido(Me.txtdsTitulo1)

            End If
        End If
    End Sub

End Class
