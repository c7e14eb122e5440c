' Prints a text listing of DespesaSecundaria rows joined to OrgaoUnidade for the chosen unit code
' or unit group. sbbButtonBar_Limpa sets the defaults: unit code, ordering option, report 134 and
' its titles, comments and margins. sbbButtonBar_Imprime then overrides those settings from the
' ConfiguracaoRelatorio row, builds and opens the query and hands the rows to ImprimeRelatorio.
' ImprimeRelatorio writes one fixed-column line per row through the shared locLinha buffer, calls
' ImprimeCabecalho after page breaks and ends with ImprimeComentarioFinal. loccdRelatorio is set
' only in sbbButtonBar_Limpa, so printing and configuring depend on it having run first.
Imports Torravo.CP.modFuncoesGerais
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRelacaoDesdobramentoDespesa


    ''' <summary>
    ''' Forward-only rows opened by sbbButtonBar_Imprime and read by ImprimeRelatorio; the caller
    ''' closes it after printing.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Shared line buffer. ImprimeRelatorio and ImprimeComentarioFinal reset it to 132 blanks
    ''' before composing a line; ImprimeCabecalho writes into whatever it already holds.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Date text for the report header, rebuilt on every print from glbDtMovimento.
    ''' </summary>
    Private locExercicio As String = ""

    'VARIÁVEIS DA CONFIGURAÇÃO DO RELATÓRIO
    Private snpConfiguracaoRelatorio As DAORecordset
    ''' <summary>
    ''' Report number: zero until sbbButtonBar_Limpa sets 134. It is the ConfiguracaoRelatorio key
    ''' and is passed to the signer, initialization and additional-information routines.
    ''' </summary>
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    Private locnrSaltoLinhas As Short
    Private locdsComentario1 As String = ""
    Private locdsComentario2 As String = ""
    Private locdsComentario3 As String = ""
    ''' <summary>
    ''' "S" or "N"; "N" appends the &lt;SR&gt; tag to the layout parameters in ImprimeRelatorio.
    ''' </summary>
    Private locidImprimeRodape As String = ""
    Private locnrMargemSuperior As Short
    Private locnrMargemEsquerda As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_002, optOpcao_000, optOpcao_001})
        MyBase.ObjectIsInitializing = False
    End Sub


    ''' <summary>
    ''' Passes the report number and titles to the configuration form through globals, then opens
    ''' that form modally with annual period selection. supLimpaVariaveisRelatorio must run first,
    ''' or it would wipe the values assigned after it.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        System.Windows.Forms.Application.DoEvents()

        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50

        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim clename As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        clename.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelAnual

        supAbreFormModal(clename, "", True)

    End Sub

    ''' <summary>
    ''' When SISTEMA_ENTRADA is "ORcetil", the report is registered for both ORcetil and CPcetil;
    ''' otherwise only for CPcetil, with identical templates. The "#LIMPAR#" tag defers form
    ''' clearing to the first Paint.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        If SISTEMA_ENTRADA = "ORcetil" Then
            funParametrosRelatorio("ORcetil", 134, 134, "A", "Relação Desdobramento Despesa", "<@                                      @> Relação do Desdobramento da Despesa               <@                      @> Folha: " & ChrW(14) & "####", "<@                                      @> ", " ")
        End If

        funParametrosRelatorio("CPcetil", 134, 134, "A", "Relação Desdobramento Despesa", "<@                                      @> Relação do Desdobramento da Despesa               <@                      @> Folha: " & ChrW(14) & "####", "<@                                      @> ", " ")

        subPoeHelpContexIdObjetos(Me)
        'Define o Contexto de Tela de ajuda dentro do Programa
        mskcdUG.HelpContextID = 880000003

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' Clears the form only once: the tag is emptied before supLimpaForm runs, so later repaints
    ''' skip this block.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Called whenever ImprimeRelatorio sees glbSaltouPagina. The unit-group line is skipped when
    ''' the typed code is 9999, and its description comes from clsGrupoUnidadeGestora as last
    ''' loaded.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Dim locTitulo As String

        'IMPRIME UNIDADE GESTORA
        If Val(mskcdUG.Text) <> 9999 Then

            supMontaLinha(locLinha, "Unidade Gestora :", 17, "E", 2)
            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 20)
            supImprimeLinha(locLinha, "")

        End If

        'IMPRIME CABEÇALHO
        locTitulo = "Desp. Elemento     Descrição                             Funcional                     Unidade                             Principal"
        supImprimeLinha(locTitulo, "<N>")

        'IMPRIME LINHA DE TRACOS
        locTitulo = ""
        supImprimeLinha(locTitulo, "")
    End Sub
    ''' <summary>
    ''' Prints locnrSaltoLinhas blank lines, then up to three configured comments centred by the
    ''' length of the longest one. Blank comments are skipped.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim locI As Short
        Dim locTamanho As Short
        Dim locMedia As Short

        'LINHA EM BRANCO
        For locI = 1 To locnrSaltoLinhas
            supImprimeLinha(CStr(" "), "")
        Next locI

        ' Uses right-trimmed lengths, so leading spaces count toward the longest comment.
        locTamanho = Len(Microsoft.VisualBasic.RTrim(locdsComentario1))
        locTamanho = If(locTamanho > Len(Microsoft.VisualBasic.RTrim(locdsComentario2)), locTamanho, Len(Microsoft.VisualBasic.RTrim(locdsComentario2)))
        locTamanho = If(locTamanho > Len(Microsoft.VisualBasic.RTrim(locdsComentario3)), locTamanho, Len(Microsoft.VisualBasic.RTrim(locdsComentario3)))

        'CALCULO PARA CENTRALIZAR O COMENTARIO NO RELATORIO LAYOUT MODELO 134
        locMedia = 1 + ((6 - Int(locTamanho / 20)) * 10)

        'VERIFICA SE OS Nº DE LINHAS ATE O FINAL DA PAGINA É SUFICIENTE PARA IMPRIMIR O RODAPE
        If Trim(locdsComentario2) <> "" AndAlso Trim(locdsComentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                supImprimeLinha(CStr(Chr(12)), "")
            End If
        ElseIf Trim(locdsComentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                supImprimeLinha(CStr(Chr(12)), "")
            End If
        End If

        'IMPRIME O COMENTARIO
        If Trim(locdsComentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' The start column is locMedia plus the comment's leading-space count (right-trimmed
            ' length minus trimmed length), so configured indentation is kept. For example, "
            ' ABC" with locMedia 61 starts at 63.
            supMontaLinha(locLinha, Trim(locdsComentario1), Len(Trim(locdsComentario1)), "E", locMedia + (Len(Microsoft.VisualBasic.RTrim(locdsComentario1)) - Len(Trim(locdsComentario1))))
            supImprimeLinha(locLinha, "")
        End If
        If Trim(locdsComentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(locdsComentario2), Len(Trim(locdsComentario2)), "E", locMedia + (Len(Microsoft.VisualBasic.RTrim(locdsComentario2)) - Len(Trim(locdsComentario2))))
            supImprimeLinha(locLinha, "")
        End If
        If Trim(locdsComentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(locdsComentario3), Len(Trim(locdsComentario3)), "E", locMedia + (Len(Microsoft.VisualBasic.RTrim(locdsComentario3)) - Len(Trim(locdsComentario3))))
            supImprimeLinha(locLinha, "")
        End If

    End Sub
    ''' <summary>
    ''' Publishes signers and opens the text report, prints a line per row until EOF or
    ''' cancellation, then prints the additional information or the comments, the footer and the end
    ''' marker. The caller has already checked that snpRelatorio is not empty.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        Dim locParametroPosLayout As String

        Dim locDataInicial As Date
        Dim locDataFinal As Date

        Dim locCdUnidadeGestora As Integer

        locCdUnidadeGestora = Val(mskcdUG.Text)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        'TITULO COM O EXERCÍCIO 
        locExercicio = Microsoft.VisualBasic.Day(glbDtMovimento) & " de " & Trim(funMesExtenso(Microsoft.VisualBasic.Month(glbDtMovimento))) & " de " & Microsoft.VisualBasic.Year(glbDtMovimento)

        ' The three <@ ... @> values (state, date text, prefeitura) match in count the three <@ @>
        ' slots in the Form_Load templates. They are followed by two-digit margins (3 becomes
        ' "<MS:03>"), "<1/6>", and "<SR>" only when footer printing is off.
        locParametroPosLayout = "<@ " & glbnmEstado & "@>" & "<@ " & locExercicio & "@>" & _
        "<@ " & glbnmPrefeitura & "@>" & "<MS:" & VB6Methods.Format6(locnrMargemSuperior, "00") & ">" & "<ME:" & VB6Methods.Format6(locnrMargemEsquerda, "00") & ">" & "<1/6>" & _
        If(locidImprimeRodape = "N", "<SR>", "")

        'ENVIANDO DADOS P/ GERADOR DE ASSINATURA DIGITAL
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, CShort(locCdUnidadeGestora), enuTipoSaidaRelatorio.enuTexto, locParametroPosLayout) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'INICIALIZAÇÃO DE VARIÁVEIS DE CONTROLE DA ROTINA DE IMPRESSÃO EM TEXTO
        If Not supInicializaRelatorio( _
            loccdRelatorio, _
            locParametroPosLayout, Nothing) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'LAÇO PRINCIPAL
        Do While Not snpRelatorio.EOF
            ' Cancellation is checked before each row; lines already printed stay, and the closing
            ' steps after the loop still run.
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' The buffer is reset before the header check because ImprimeCabecalho composes its
            ' unit-group line in this same buffer.
            locLinha = VB6Methods.String6(132, " ")

            'VERIFICA A NECESSIDADE DE IMPRIMIR CABEÇALHO
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            supMontaLinha(locLinha, snpRelatorio("cdDespesaSecundaria").Value, 5, "D", 1)
            ' The natureza code is cut to level 7, unmasked and right-aligned in 12 columns from
            ' column 7. The description is cut to 37 characters.
            supMontaLinha(locLinha, supTiraMascara(fugRetornaCdNaturezaReceitaDespesaAteNivel(snpRelatorio("cdNaturezaDespesa").Value, 7, False), 1), 12, "D", 7)

            supMontaLinha(locLinha, Mid(snpRelatorio("dsNaturezaDespesa").Value, 1, 37), 37, "E", 20)

            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdOrgao").Value, "00"), 2, "D", 58)
            supMontaLinha(locLinha, ".", 1, "E", 60)
            ' Unidade uses "00" only when glbTamMascaraUnidade is 2, otherwise "000", and
            ' departamento takes 2, 3 or 4 digits. Later columns shift by (unidade + departamento
            ' widths) - 4: with 2 and 2, the dot after departamento is at 66 and função at 67;
            ' with 3 and 4 they move to 69 and 70.
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000")), glbTamMascaraUnidade, "D", 61)
            supMontaLinha(locLinha, ".", 1, "E", If(glbTamMascaraUnidade = 2, 63, 64))
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000"))), glbTamMascaraDepartamento, "D", If(glbTamMascaraUnidade = 2, 64, 65))
            supMontaLinha(locLinha, ".", 1, "E", 66 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))

            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdFuncao").Value, "00"), 2, "D", 67 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
            supMontaLinha(locLinha, ".", 1, "E", 69 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))

            ' glbPortaria42 = 1 prints programa with 2 digits and subprograma with 3. A value of 2
            ' widens them to 3 and 4, moving destino and projeto two columns right. Any other
            ' value leaves these segments out.
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "00"), 2, "D", 70 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, ".", 1, "E", 72 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "000"), 3, "D", 73 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, ".", 1, "E", 76 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, snpRelatorio("cdDestino").Value, 1, "D", 77 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, ".", 1, "E", 78 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000"), 3, "D", 79 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "000"), 3, "D", 70 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, ".", 1, "E", 73 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "0000"), 4, "D", 74 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, ".", 1, "E", 78 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, snpRelatorio("cdDestino").Value, 1, "D", 79 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, ".", 1, "E", 80 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000"), 3, "D", 81 + ((glbTamMascaraUnidade + glbTamMascaraDepartamento) - 4))
            End If


            ' The OrgaoUnidade description takes 40 columns from 88. cdDespesa, right-aligned in
            ' columns 128–132, ends at the buffer's last column.
            supMontaLinha(locLinha, snpRelatorio("dsOrgaoUnidade").Value, 40, "E", 88)

            supMontaLinha(locLinha, snpRelatorio("cdDespesa").Value, 5, "D", 128)

            supImprimeLinha(locLinha, "")
            snpRelatorio.MoveNext()
        Loop
        'FIM DO LAÇO PRINCIPAL


        locDataInicial = VB6Methods.CDate6("01/01/" & glbExercicio)
        locDataFinal = VB6Methods.CDate6("31/12/" & glbExercicio)

        ' The configured comments print only when fugImprimeInformacaoAdicionalRelatorio returns
        ' False; the footer and end marker follow in either case.
        If Not fugImprimeInformacaoAdicionalRelatorio(locCdUnidadeGestora, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locDataInicial, locDataFinal) Then
            'IMPRESSÃO DOS COMENTÁRIOS INICIAIS E FINAIS
            ImprimeComentarioFinal()
        End If

        ImprimeRodapeRelatorioRel()

        'MACRO DE SINALIZAÇÃO DE FINAL DE RELATORIO
        supFinalizaRelatorio(Nothing)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Hides the form and releases the unit-group object, which every query and header depends on.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Me.Hide()
        clsGrupoUnidadeGestora = Nothing

    End Sub
    ''' <summary>
    ''' Opens the unit-group lookup for the field, with all group types allowed.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG,
                                                               enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' After group validation, a user whose glbPermissaoUG is not 9999 may use only that exact
    ''' code. Any other code shows a message and returns focus to the field.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG,
                                                                 enuTipoGrupoUnidadeGestora.Todas, False) Then
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Logs the query, loads the report configuration, disables the print button, then builds,
    ''' opens and prints the listing. Every step is skipped if an earlier step fails.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        System.Windows.Forms.Application.DoEvents()

        ' An empty code falls back to glbCdUgCriacao, unformatted.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        glbFuncao = Me.Caption
        glbServico = "Relatório: relação da despesa secundária"

        'INSERE LOG DE CONSULTA
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

            'CONSULTA NO ARQUIVO DE CONFIGURAÇÃO DO RELATÓRIO
            'FAZ PARTE DA CONFIGURAÇÃO DO RELATÓRIO
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM ConfiguracaoRelatorio "
            ' Keyed by loccdRelatorio. With no row, the defaults from sbbButtonBar_Limpa stay in
            ' force.
            glbSQL = glbSQL & " WHERE ConfiguracaoRelatorio.cdRelatorio=" & CInt(loccdRelatorio)

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SUFORWARD_ONLY, glbPlataforma, snpConfiguracaoRelatorio) = True Then

                'FAZ PARTE DA CONFIGURAÇÃO DO RELATÓRIO
                If Not snpConfiguracaoRelatorio.EOF Then
                    'VARIÁVEIS DA CONFIGURAÇÃO DO RELATÓRIO
                    locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                    locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                    locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                    locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                    ' idRodape 1 maps to "S"; any other value maps to "N" and suppresses the
                    ' footer.
                    locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                    locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                    locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
                End If
                snpConfiguracaoRelatorio.Close()
                ' The button is disabled once the configuration is read; within this code only
                ' sbbButtonBar_Limpa enables it again.
                sbbButtonBar.ButtonEnabled("Imprime") = False

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                'FAZ PARTE DA CONFIGURAÇÃO DO RELATÓRIO
                glbSQL = " SELECT cdDespesaSecundaria, "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(DespesaSecundaria.idNaturezaDespesa) AS cdNaturezaDespesa, "
                ' The description is taken as of 31 December of the exercise year, written
                ' month-first in the literal.
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornadsIdNatDespesa(DespesaSecundaria.idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa,"
                glbSQL = glbSQL & " DespesaSecundaria.cdOrgao, DespesaSecundaria.cdUnidade,"
                glbSQL = glbSQL & " DespesaSecundaria.cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
                glbSQL = glbSQL & " cdDestino, cdProjetoAtividade, dsOrgaoUnidade, DespesaSecundaria.cdDespesa"
                glbSQL = glbSQL & " FROM DespesaSecundaria, OrgaoUnidade"
                glbSQL = glbSQL & " WHERE DespesaSecundaria.cdOrgao = OrgaoUnidade.cdOrgao"
                glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidade = OrgaoUnidade.cdUnidade"
                glbSQL = glbSQL & " AND DespesaSecundaria.cdDepartamento = OrgaoUnidade.cdDepartamento"

                ' A consolidated group adds no unit filter; otherwise rows are limited to the
                ' group's IN list.
                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                'FAZ PARTE DA CONFIGURAÇÃO DO RELATÓRIO
                If optOpcao(0).Value Then
                    glbSQL = glbSQL & " ORDER BY cdDespesaSecundaria"

                ElseIf optOpcao(1).Value Then
                    glbSQL = glbSQL & " ORDER BY cdNaturezaDespesa"

                ElseIf optOpcao(2).Value Then
                    glbSQL = glbSQL & " ORDER BY DespesaSecundaria.cdOrgao, DespesaSecundaria.cdUnidade,"
                    glbSQL = glbSQL & " DespesaSecundaria.cdDepartamento, cdNaturezaDespesa"

                End If

                ' Rows come from the movement database, while the configuration came from
                ' glbDatabase. An empty result gives message M1950; in both cases the pointer is
                ' restored, the recordset closed and the form cleared.
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SUFORWARD_ONLY, glbPlataforma, snpRelatorio) = True Then
                    If snpRelatorio.EOF Then
                        supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation)
                    Else
                        ImprimeRelatorio()
                    End If
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    snpRelatorio.Close()
                    supLimpaForm(Me)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Picks the creation unit for unrestricted users (9999) and the user's own unit otherwise. It
    ''' reloads the group, selects option 0, re-enables printing and restores report 134's defaults,
    ''' which printing later overrides from configuration.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        'DADOS DEFAULT
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The four-digit text formatted above is converted to load the group record that later
        ' filters the query and feeds the header.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        optOpcao(0).Value = True
        sbbButtonBar.ButtonEnabled("Imprime") = True


        loccdRelatorio = 134
        locdsTitulo1 = "Relação do Desdobramento da Despesa"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Only "Configura" is handled; any exception is shown as a translated critical message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()

            End Select

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

End Class
