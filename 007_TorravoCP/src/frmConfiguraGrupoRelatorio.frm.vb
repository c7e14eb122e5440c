' Shows and loads print settings for a report group chosen from a list: font, footer, encrypted
' output, standard output with lines per page, margins, and closing comments. Form_Load fills the
' group list for the entry system in SISTEMA_ENTRADA, hides the closing-comment section, and tags
' the form so the first Paint clears it. funCarregaDadosRelatorio turns the first selected list
' entry into a group code, reads ParametrosRelatorio from that system's database and
' PPAConfiguracaoRelatorio from the PA database, fills the controls, then disables them. Each
' checkbox handler switches its whole section on or off, so a field can be edited only after its
' box is ticked. DialogBoxFontes runs the font dialog and writes the choice back into the two
' controls it is given.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmConfiguraGrupoRelatorio
    Inherits SUControls.SUForm
    
    ''' <summary>
    ''' Fills both lists for the ST entry system. List1 gets the category names the user selects,
    ''' and lstGrupoRelatorio gets fixed report codes.
    ''' </summary>
    Private Sub CarregaListBoxST()
        
        ' The order of these AddItem calls is what funCarregaDadosRelatorio relies on. Its ST
        ' branch maps the index, not the text, so moving an entry changes which group code loads.
        ' For example, index 1 "Cheque" maps to 407 and index 2 "Financeiros" maps to 409.
        Me.List1.AddItem("Tabelas")
        
        Me.List1.AddItem("Cheque")
        
        
        Me.List1.AddItem("Financeiros")
        
        
        Me.List1.AddItem("Receita")
        
        
        Me.List1.AddItem("Diários")
        
        
        Me.List1.AddItem("Empenho")
        
        
        Me.List1.AddItem("Credor")
        
        
        Me.List1.AddItem("Conciliação Banc.")
        
        Me.List1.AddItem("Recursos Antecip.")
        
        
        ' Each code starts with one of the three-digit group numbers used in
        ' funCarregaDadosRelatorio. For example, "409166" starts with 409, which is the group that
        ' ST's "Financeiros" entry maps to. Codes starting with 404 and 405 also appear, although
        ' the ST mapping there never yields those two groups.
        Me.lstGrupoRelatorio.AddItem("400015")
        
        
        Me.lstGrupoRelatorio.AddItem("400018")
        
        
        Me.lstGrupoRelatorio.AddItem("400031")
        
        
        Me.lstGrupoRelatorio.AddItem("400034")
        
        
        Me.lstGrupoRelatorio.AddItem("407160")
        
        
        Me.lstGrupoRelatorio.AddItem("407161")
        
        
        Me.lstGrupoRelatorio.AddItem("407162")
        
        
        Me.lstGrupoRelatorio.AddItem("407201")
        
        
        Me.lstGrupoRelatorio.AddItem("409166")
        
        
        Me.lstGrupoRelatorio.AddItem("409165")
        
        
        Me.lstGrupoRelatorio.AddItem("409051")
        
        
        Me.lstGrupoRelatorio.AddItem("409052")
        
        
        Me.lstGrupoRelatorio.AddItem("409176")
        
        
        Me.lstGrupoRelatorio.AddItem("409000")
        
        
        Me.lstGrupoRelatorio.AddItem("409098")
        
        
        Me.lstGrupoRelatorio.AddItem("409097")
        
        
        Me.lstGrupoRelatorio.AddItem("409094")
        
        
        Me.lstGrupoRelatorio.AddItem("409117")
        
        Me.lstGrupoRelatorio.AddItem("408050")
        
        
        Me.lstGrupoRelatorio.AddItem("408042")
        
        
        Me.lstGrupoRelatorio.AddItem("408073")
        
        
        Me.lstGrupoRelatorio.AddItem("402190")
        
        
        Me.lstGrupoRelatorio.AddItem("402180")
        
        
        Me.lstGrupoRelatorio.AddItem("402105")
        
        
        Me.lstGrupoRelatorio.AddItem("402106")
        
        
        Me.lstGrupoRelatorio.AddItem("402119")
        
        
        Me.lstGrupoRelatorio.AddItem("402181")
        
        
        Me.lstGrupoRelatorio.AddItem("403049")
        
        
        Me.lstGrupoRelatorio.AddItem("403053")
        
        
        Me.lstGrupoRelatorio.AddItem("403054")
        
        
        Me.lstGrupoRelatorio.AddItem("403057")
        
        
        Me.lstGrupoRelatorio.AddItem("403058")
        
        
        Me.lstGrupoRelatorio.AddItem("403055")
        
        
        Me.lstGrupoRelatorio.AddItem("403060")
        
        
        Me.lstGrupoRelatorio.AddItem("403059")
        
        
        Me.lstGrupoRelatorio.AddItem("403061")
        
        Me.lstGrupoRelatorio.AddItem("403157")
        
        
        Me.lstGrupoRelatorio.AddItem("403158")
        
        
        Me.lstGrupoRelatorio.AddItem("403159")
        
        
        Me.lstGrupoRelatorio.AddItem("404064")
        
        
        Me.lstGrupoRelatorio.AddItem("404066")
        
        
        Me.lstGrupoRelatorio.AddItem("404068")
        
        
        Me.lstGrupoRelatorio.AddItem("404070")
        
        
        Me.lstGrupoRelatorio.AddItem("405065")
        
        
        Me.lstGrupoRelatorio.AddItem("405067")
        
        
        Me.lstGrupoRelatorio.AddItem("405069")
        
        
        Me.lstGrupoRelatorio.AddItem("405082")
        
        
        Me.lstGrupoRelatorio.AddItem("405083")
        
        
        Me.lstGrupoRelatorio.AddItem("406085")
        
        
        Me.lstGrupoRelatorio.AddItem("406044")
        
        
        Me.lstGrupoRelatorio.AddItem("406045")
        
        
        Me.lstGrupoRelatorio.AddItem("406086")
        
        
        Me.lstGrupoRelatorio.AddItem("406087")
        
        
        Me.lstGrupoRelatorio.AddItem("406092")
        
        
        Me.lstGrupoRelatorio.AddItem("410167")
        
        
        Me.lstGrupoRelatorio.AddItem("410168")
        
        
        Me.lstGrupoRelatorio.AddItem("411157")
        
        
        Me.lstGrupoRelatorio.AddItem("411158")
        
        
        Me.lstGrupoRelatorio.AddItem("411159")
        
        
    End Sub
    
    ''' <summary>
    ''' Turns the closing-comment frame, its labels, the line-skip field and the three comment boxes
    ''' on or off together. Form_Load hides this checkbox and frame, so this runs only if something
    ''' else makes them visible again.
    ''' </summary>
    Private Sub chkComentarioFinal_Click() Handles chkComentarioFinal.Click
        If Me.chkComentarioFinal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            Me.fraComentarioFinal.Enabled = True
            Me.Label3.Enabled = True
            Me.msknrSaltoLinhas.Enabled = True
            Me.Label6.Enabled = True
            Me.txtdsComentario1.Enabled = True
            Me.txtdsComentario2.Enabled = True
            Me.txtdsComentario3.Enabled = True
        Else
            Me.fraComentarioFinal.Enabled = False
            Me.Label3.Enabled = False
            Me.msknrSaltoLinhas.Enabled = False
            Me.Label6.Enabled = False
            Me.txtdsComentario1.Enabled = False
            Me.txtdsComentario2.Enabled = False
            Me.txtdsComentario3.Enabled = False
        End If
    End Sub
    
    ''' <summary>
    ''' Switches the font frame, the font name and size fields, and their labels on or off. It does
    ''' not change their values, so text loaded by funCarregaDadosRelatorio stays in place while
    ''' disabled.
    ''' </summary>
    Private Sub chkFonteRelatorio_Click() Handles chkFonteRelatorio.Click
        If Me.chkFonteRelatorio.Value = VBRUN.CheckBoxConstants.vbChecked Then
            Me.fraFonteRelatorio.Enabled = True
            Me.txtdsFonte.Enabled = True
            Me.MskTamFonDados.Enabled = True
            Me.Label4.Enabled = True
            Me.Label1.Enabled = True
        Else
            Me.fraFonteRelatorio.Enabled = False
            Me.txtdsFonte.Enabled = False
            Me.MskTamFonDados.Enabled = False
            Me.Label4.Enabled = False
            Me.Label1.Enabled = False
        End If
    End Sub
    
    ''' <summary>
    ''' Switches the margin frame, the top and left margin fields, and all four lblMargem labels on
    ''' or off together. The field values are left untouched either way.
    ''' </summary>
    Private Sub chkImpressaoMargens_Click() Handles chkImpressaoMargens.Click
        If Me.chkImpressaoMargens.Value = VBRUN.CheckBoxConstants.vbChecked Then
            Me.fraImpressaoMargens.Enabled = True
            Me.msknrMargemSuperior.Enabled = True
            Me.msknrMargemEsquerda.Enabled = True
            Me.lblMargem(0).Enabled = True
            Me.lblMargem(1).Enabled = True
            Me.lblMargem(2).Enabled = True
            Me.lblMargem(3).Enabled = True
        Else
            Me.fraImpressaoMargens.Enabled = False
            Me.msknrMargemSuperior.Enabled = False
            Me.msknrMargemEsquerda.Enabled = False
            Me.lblMargem(0).Enabled = False
            Me.lblMargem(1).Enabled = False
            Me.lblMargem(2).Enabled = False
            Me.lblMargem(3).Enabled = False
        End If
    End Sub
    
    ''' <summary>
    ''' Turning the footer on always selects optRodape(1) and clears optRodape(0), which throws away
    ''' any footer choice loaded from the database. Turning it off clears both options, so a
    ''' disabled footer section has no option selected.
    ''' </summary>
    Private Sub chkImpressaoRodape_Click() Handles chkImpressaoRodape.Click
        If Me.chkImpressaoRodape.Value = VBRUN.CheckBoxConstants.vbChecked Then
            Me.fraImpressaoRodape.Enabled = True
            Me.optRodape(0).Value = False
            Me.optRodape(1).Value = True
            Me.optRodape(0).Enabled = True
            Me.optRodape(1).Enabled = True
        Else
            Me.fraImpressaoRodape.Enabled = False
            Me.optRodape(0).Value = False
            Me.optRodape(1).Value = False
            Me.optRodape(0).Enabled = False
            Me.optRodape(1).Enabled = False
        End If
    End Sub
    
    ''' <summary>
    ''' Works like the footer handler but selects index 0 by default when enabled. Loading from the
    ''' database sets index 1 when inSaidaCriptografada is True, so ticking this box resets that
    ''' back to index 0.
    ''' </summary>
    Private Sub chkSaidaCriptografada_Click() Handles chkSaidaCriptografada.Click
        If Me.chkSaidaCriptografada.Value = VBRUN.CheckBoxConstants.vbChecked Then
            Me.fraSaidaCriptografada.Enabled = True
            Me.optSaidaCriptografada(0).Value = True
            Me.optSaidaCriptografada(1).Value = False
            Me.optSaidaCriptografada(0).Enabled = True
            Me.optSaidaCriptografada(1).Enabled = True
        Else
            Me.fraSaidaCriptografada.Enabled = False
            Me.optSaidaCriptografada(0).Value = False
            Me.optSaidaCriptografada(1).Value = False
            Me.optSaidaCriptografada(0).Enabled = False
            Me.optSaidaCriptografada(1).Enabled = False
        End If
    End Sub
    
    ''' <summary>
    ''' Enables or disables the standard-output option pair together with the lines-per-page label
    ''' and field. Option 0 is the default when the section is switched on.
    ''' </summary>
    Private Sub chkSaidaPadrao_Click() Handles chkSaidaPadrao.Click
        If Me.chkSaidaPadrao.Value = VBRUN.CheckBoxConstants.vbChecked Then
            Me.fraSaidaPadrao.Enabled = True
            Me.optSaidaPadrao(0).Value = True
            Me.optSaidaPadrao(1).Value = False
            Me.optSaidaPadrao(0).Enabled = True
            Me.optSaidaPadrao(1).Enabled = True
            Me.Label5.Enabled = True
            Me.mskNrLinhasPagina.Enabled = True
        Else
            Me.fraSaidaPadrao.Enabled = False
            Me.optSaidaPadrao(0).Value = False
            Me.optSaidaPadrao(1).Value = False
            Me.optSaidaPadrao(0).Enabled = False
            Me.optSaidaPadrao(1).Enabled = False
            Me.Label5.Enabled = False
            Me.mskNrLinhasPagina.Enabled = False
        End If
        ' Runs in both branches, so ticking or unticking the box always erases the lines-per-page
        ' value that funCarregaDadosRelatorio loaded from nrLinhasPagina.
        Me.mskNrLinhasPagina.Text = ""
    End Sub
    
    ''' <summary>
    ''' Selects every entry in List1. funCarregaDadosRelatorio reads only the first selected index,
    ''' so after this it would load group index 0 ("Tabelas", code 400 in all three systems).
    ''' </summary>
    Private Sub cmdTodos_Click() Handles cmdTodos.Click
        
        For locContador = 0 To Me.List1.ListCount - 1
            Me.List1.Selected(locContador) = True
        Next
        
        
    End Sub
    
    ''' <summary>
    ''' Takes two objects with a Text property, which are late bound. It seeds the ConfPrn dialog
    ''' with their current font name and size, shows the dialog, and on success writes the chosen
    ''' name and size back into them.
    ''' </summary>
    Private Function DialogBoxFontes(ByVal parNome As Object, ByVal parTamanho As Object) As Boolean
        
        Me.ConfPrn.DialogTitle = "Seleção de Fontes"
        Me.ConfPrn.Flags = 17670
        ' Blank inputs are skipped, so the dialog opens with whatever font ConfPrn already holds
        ' instead of an empty name.
        If Trim(CStr(parNome.Text)) <> "" Then
            Me.ConfPrn.FontName = CStr(parNome.Text)
        End If
        If Trim(CStr(parTamanho.Text)) <> "" Then
            ' CSng raises a conversion error if the size text is not numeric. Callers must pass a
            ' blank or numeric size.
            Me.ConfPrn.FontSize = CSng(parTamanho.Text)
        End If
        Me.ConfPrn.Action = 4
        ' A blank font name after the dialog closes is treated as a cancel. In that case the
        ' function returns False and leaves both controls unchanged.
        If Trim(Me.ConfPrn.FontName) = "" Then
            DialogBoxFontes = False
        Else
            parNome.Text = Me.ConfPrn.FontName
            ' The size is written back rounded to zero decimal places, so the size field holds a
            ' whole number as text.
            parTamanho.Text = CStr(VB6Methods.Round6(Me.ConfPrn.FontSize, 0))
            DialogBoxFontes = True
        End If
    End Function
    
    ''' <summary>
    ''' The setup steps run before any list is filled. Exactly one CarregaListBox routine runs,
    ''' chosen by SISTEMA_ENTRADA; any other value leaves both lists empty.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        
        Call supTornaLabelTransparente(Me)
        
        '-- Controle de segurança
        Call supAtribuiPermissaoBotoes(Me)
        
        Call supCentralizaForm(Me)
        
        
        If SISTEMA_ENTRADA = "CPcetil" Then
            Call CarregaListBoxCP()
        Else
            If SISTEMA_ENTRADA = "STcetil" Then
                Call CarregaListBoxST()
            Else
                If SISTEMA_ENTRADA = "ORcetil" Then
                    Call CarregaListBoxOR()
                End If
            End If
        End If
        
        ' Hides the closing-comment checkbox and frame. The comment fields are still filled and
        ' disabled by funCarregaDadosRelatorio, but the user cannot see them.
        Me.chkComentarioFinal.Visible = False
        Me.fraComentarioFinal.Visible = False
        
        ' Marks the form for one deferred clear. Form_Paint checks this tag, so funLimpaForm runs
        ' after the form is first drawn rather than during Load.
        Me.Tag = "#LIMPAR#"
        
        
    End Sub
    
    Private Sub Form_Paint() Handles Me.Paint
        ' Clearing the tag first makes this block run only on the first Paint. Without that, every
        ' repaint would call funLimpaForm and wipe whatever the user had loaded or typed.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            
            Call funLimpaForm()
            Me.KeyPreview = True
        End If
        
    End Sub
    
    ''' <summary>
    ''' Disables every input control and label in the five sections without unticking the checkboxes
    ''' or disabling the frames. Values stay visible but cannot be edited until the matching
    ''' checkbox handler enables them again.
    ''' </summary>
    Private Sub DesabilitaCampos()
        Me.Label4.Enabled = False
        Me.txtdsFonte.Enabled = False
        Me.Label1.Enabled = False
        Me.MskTamFonDados.Enabled = False
        
        Me.optRodape(0).Enabled = False
        Me.optRodape(1).Enabled = False
        
        Me.optSaidaCriptografada(0).Enabled = False
        Me.optSaidaCriptografada(1).Enabled = False
        
        Me.optSaidaPadrao(0).Enabled = False
        Me.optSaidaPadrao(1).Enabled = False
        Me.Label5.Enabled = False
        Me.mskNrLinhasPagina.Enabled = False
        
        Me.lblMargem(0).Enabled = False
        Me.lblMargem(1).Enabled = False
        Me.lblMargem(2).Enabled = False
        Me.lblMargem(3).Enabled = False
        Me.msknrMargemEsquerda.Enabled = False
        Me.msknrMargemSuperior.Enabled = False
        
        Me.Label3.Enabled = False
        Me.msknrSaltoLinhas.Enabled = False
        Me.Label6.Enabled = False
        Me.txtdsComentario1.Enabled = False
        Me.txtdsComentario2.Enabled = False
        Me.txtdsComentario3.Enabled = False
    End Sub
    
    ''' <summary>
    ''' Loads the settings for the first selected List1 entry. It maps the index to a group code by
    ''' system, reads the report parameters and the extra configuration, copies them into the
    ''' controls, then locks the controls. If nothing is selected, locCdGrupoRelatorio keeps
    ''' whatever value it held before the loop.
    ''' </summary>
    Private Sub funCarregaDadosRelatorio()
        Dim snpPPARelatorio As DAORecordset
        
    '   Busca o codigo desta configuração de Relatorio
        For locContador = 0 To Me.List1.ListCount - 1
            ' Only the first selected index is used, because of the Exit For below. With both
            ' index 3 and index 5 selected, only index 3 is mapped.
            If Me.List1.Selected(locContador) Then
                
                If SISTEMA_ENTRADA = "CPcetil" Then
                    ' In the CP system the code is 400 plus the list index. For example, index 6
                    ' "Credor" gives 406.
                    Select Case locContador
                        Case 0 'Tabelas
                            locCdGrupoRelatorio = 400
                        Case 1 'Cheque
                            locCdGrupoRelatorio = 401
                        Case 2 'Financeiros
                            locCdGrupoRelatorio = 402
                        Case 3 'Receita
                            locCdGrupoRelatorio = 403
                        Case 4 'Diarios
                            locCdGrupoRelatorio = 404
                        Case 5 'Empenho
                            locCdGrupoRelatorio = 405
                        Case 6 'Credor
                            locCdGrupoRelatorio = 406
                        Case 7 'Conciliacao Bancaria
                            locCdGrupoRelatorio = 407
                        Case 8 'Recursos Antecipados
                            locCdGrupoRelatorio = 408
                        Case 9 'Extrato de Conta Unica
                            locCdGrupoRelatorio = 409
                        Case 10 'Restos a pagar
                            locCdGrupoRelatorio = 410
                        Case 11 'Dados Orçamentarios
                            locCdGrupoRelatorio = 411
                        Case 12
                            locCdGrupoRelatorio = 412
                        Case 13
                            locCdGrupoRelatorio = 413
                        Case 14 'Transferencias Interfinanceiras
                            locCdGrupoRelatorio = 414
                        Case 15 'Desembolso Diario
                            locCdGrupoRelatorio = 415
                        Case 16 'Rendimentos Sobre Aplicacao
                            locCdGrupoRelatorio = 416
                        Case 17 'Preços Insumos
                            locCdGrupoRelatorio = 417
                        Case 18 'Evolução de Aplicação
                            locCdGrupoRelatorio = 418
                    End Select
                End If
                                            
                ' ST uses its own index-to-code table that matches the List1 order filled by
                ' CarregaListBoxST. For example, index 4 "Diários" gives 402, not 404.
                If SISTEMA_ENTRADA = "STcetil" Then
                    Select Case locContador
                        Case 0 'Tabelas
                            locCdGrupoRelatorio = 400
                        Case 1 'Cheque
                            locCdGrupoRelatorio = 407
                        Case 2 'Financeiros
                            locCdGrupoRelatorio = 409
                        Case 3 'Receita
                            locCdGrupoRelatorio = 408
                        Case 4 'Diarios
                            locCdGrupoRelatorio = 402
                        Case 5 'Empenho
                            locCdGrupoRelatorio = 403
                        Case 6 'Credor
                            locCdGrupoRelatorio = 406
                        Case 7 'Conciliacao Bancaria
                            locCdGrupoRelatorio = 410
                        Case 8 'Recursos Antecipados
                            locCdGrupoRelatorio = 411
                    End Select
                End If
                
                ' OR maps six indices. For example, index 3 ("Credor") gives 411, and index 5
                ' ("Empenho") gives 405.
                If SISTEMA_ENTRADA = "ORcetil" Then
                    Select Case locContador
                        Case 0 'Tabelas
                            locCdGrupoRelatorio = 400
                        Case 1 'Financeiros
                            locCdGrupoRelatorio = 409
                        Case 2 'Diarios
                            locCdGrupoRelatorio = 408
                        Case 3 'Credor
                            locCdGrupoRelatorio = 411
                        Case 4 'Liquidacao
                            locCdGrupoRelatorio = 412
                        Case 5 'Empenho
                            locCdGrupoRelatorio = 405
                    End Select
                End If
                
                ' Stops at the first selected entry so the later selected ones cannot overwrite
                ' the code.
                Exit For
            End If
        Next
            
        '-- Abre o registro
        If SISTEMA_ENTRADA = "CPcetil" Then
            ' All three branches use the same query. Only the database connection passed to
            ' supCreateRecordset differs by system, and if the recordset cannot be created the sub
            ' exits with the controls unchanged.
            glbSQL = "Select * From ParametrosRelatorio Where " & _
                     "CDRELATORIO = " & locCdGrupoRelatorio
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpPPARelatorio) Then
                Exit Sub
            End If
        Else
            If SISTEMA_ENTRADA = "STcetil" Then
                glbSQL = "Select * From ParametrosRelatorio Where " & _
                     "CDRELATORIO = " & locCdGrupoRelatorio
                
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpPPARelatorio) Then
                    Exit Sub
                End If
            Else
                If SISTEMA_ENTRADA = "ORcetil" Then
                    glbSQL = "Select * From ParametrosRelatorio Where " & _
                             "CDRELATORIO = " & locCdGrupoRelatorio
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpPPARelatorio) Then
                        Exit Sub
                    End If
                End If
                
            End If
        End If
        
        
        
        'Busca as configuracões adicionais
        glbSQL = "Select * From PPAConfiguracaoRelatorio Where cdRelatorio = " & _
                   CStr(locCdGrupoRelatorio)
        ' The configuration query is filtered by both report code and entry system, so each system
        ' keeps its own footer, margin and comment settings for the same group code. It is always
        ' read from the PA database.
        glbSQL = glbSQL & " AND idSistemaEntrada = " & fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA)
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, _
                              TipoRecordset.dbOpenDynaset, glbPlataforma, snpConfiguracaoRelatorio) Then
            Exit Sub
        End If
        
       
        ' When no ParametrosRelatorio row exists, the font, output and lines-per-page controls
        ' keep their previous contents.
        If Not (snpPPARelatorio.EOF) Then
            '    Entrada de Dados
            Me.MskTamFonDados.Text = snpPPARelatorio("tmFonteDados").Value
            
            ' The stored value is 1-based and the option array is 0-based. inSaidaPadrao 1 selects
            ' optSaidaPadrao(0), and 2 selects optSaidaPadrao(1).
            Me.optSaidaPadrao(snpPPARelatorio("inSaidaPadrao").Value - 1).Value = True
            
            Me.mskNrLinhasPagina.Text = snpPPARelatorio("nrLinhasPagina").Value
            Me.txtdsFonte.Text = snpPPARelatorio("nmFonteDados").Value
            
            ' Only a value equal to True selects option 1. Any other value, including False,
            ' selects option 0.
            If snpPPARelatorio("inSaidaCriptografada").Value = True Then
                Me.optSaidaCriptografada(1).Value = True
            Else
                Me.optSaidaCriptografada(0).Value = True
            End If
        End If
      
        snpPPARelatorio.Close()
       
        ' When no configuration row matches, the Else branch applies defaults instead of leaving
        ' stale values from an earlier load.
        If Not (snpConfiguracaoRelatorio.EOF) Then
            ' idRodape indexes optRodape directly, with no offset, unlike inSaidaPadrao above. A
            ' stored 0 selects optRodape(0).
            Me.optRodape(snpConfiguracaoRelatorio("idRodape").Value).Value = True
            Me.msknrSaltoLinhas.Text = snpConfiguracaoRelatorio("nrLinhasSalto").Value
            ' Null comments become empty strings before Trim, so the text boxes never receive a
            ' Null.
            Me.txtdsComentario1.Text = Trim(If(IsNull(snpConfiguracaoRelatorio("dsComentario1").Value), "", snpConfiguracaoRelatorio("dsComentario1").Value))
            Me.txtdsComentario2.Text = Trim(If(IsNull(snpConfiguracaoRelatorio("dsComentario2").Value), "", snpConfiguracaoRelatorio("dsComentario2").Value))
            Me.txtdsComentario3.Text = Trim(If(IsNull(snpConfiguracaoRelatorio("dsComentario3").Value), "", snpConfiguracaoRelatorio("dsComentario3").Value))
            ' A Null margin shows as 0, which is the same value the no-row defaults below use.
            Me.msknrMargemSuperior.Text = If(IsNull(snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value), 0, snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value)
            Me.msknrMargemEsquerda.Text = If(IsNull(snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value), 0, snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value)
        Else
            ' Defaults when no configuration exists: footer option 1, a line skip of 2, and both
            ' margins 0. The comment boxes are left as they were.
            Me.optRodape(1).Value = True
            Me.msknrSaltoLinhas.Text = "2"
            Me.msknrMargemSuperior.Text = "0"
            Me.msknrMargemEsquerda.Text = "0"
        End If
        
        ' The loaded values stay visible but locked. The user must tick a section's checkbox to
        ' edit it, and that handler may reset some values, such as the footer option and the lines
        ' per page.
        Call DesabilitaCampos()
        snpConfiguracaoRelatorio.Close()
        
    End Sub
End Class
