' Maintains the PPAIndicadoresProg table. Leaving the code field loads a record into the form and
' locks that field. Saving deletes and re-inserts the row, then copies the description and unit
' onto PPAIndicadores rows with cdChavePrimaria = 0, all in one transaction. Deleting is refused
' while such rows exist. Printing lists every record. Handlers share the global glbSQL,
' glbSnapShot and glbItemSelect. For PR the stored idTipoIndicador 500 corresponds to combo index
' 12.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Class frmPPAIndicadoresProg
    
#Region "Declaracoes"
    ''' <summary>
    ''' Key column name, also reused as the key column of PPAUnidadesMedida when looking up unit
    ''' symbols.
    ''' </summary>
    Const glfCampo As String = "cdCodigo"
    Const glfTabela As String = "PPAIndicadoresProg"
    Const glfLimite As Short = 9999
    ''' <summary>
    ''' Code of the last record saved; set only after a commit and shown by the Limpa handler as a
    ''' hint.
    ''' </summary>
    Dim glfIndicador As Integer
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
    
    ''' <summary>
    ''' Caps the typed text at 30 characters, the same width used when a stored value is loaded.
    ''' SelStart is saved first because reassigning Text would otherwise move the caret.
    ''' </summary>
    Private Sub cboAbrangencia_Change() Handles cboAbrangencia.Change

        VB6Methods.DoEvents6()

        If VB6Methods.Len6(cboAbrangencia.Text) > 30 Then

            Dim lintSelStart As Short

            lintSelStart = cboAbrangencia.SelStart

            cboAbrangencia.Text = Strings.Left(cboAbrangencia.Text, 30)

            cboAbrangencia.SelStart = lintSelStart

        End If

    End Sub
    ''' <summary>
    ''' Leaving any of the detail fields re-runs the description checks, so focus cannot drift past
    ''' an unchecked description.
    ''' </summary>
    Private Sub cboAbrangencia_Leave() Handles cboAbrangencia.Leave

        If supValidaCampo(mskdsIndicador) Then supCampoPreenchido(mskdsIndicador)

    End Sub
    Private Sub cboTipoIndicadorBasico_Leave() Handles cboTipoIndicadorBasico.Leave
        supValidaCampo(CType(cboTipoIndicadorBasico, Control))

    End Sub
    Private Sub Form_Load()

        subPoeHelpContexIdObjetos(Me)

        ' Registers the report under identifier 793, the same number the Imprime handler passes to
        ' supInicializaRelatorio.
        funParametrosRelatorio("ORcetil", 793, 126, "I", "Relação Conferência Indicadores", "                                                                                                                       Página: " & Chr(14) & "####", "                                                                                                                       " & Chr(14) & "DDMMYYYY> <@  @>", " ")


        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        cboAbrangencia.Clear()

        cboAbrangencia.AddItem("Municipal", -1)
        cboAbrangencia.AddItem("Estadual", -1)
        cboAbrangencia.AddItem("Regional", -1)
        cboAbrangencia.AddItem("Nacional", -1)

        cboAbrangencia.ListIndex = -1

        lbTipoIndicadorBasico.Visible = False
        cboTipoIndicadorBasico.Visible = False

        ' The basic indicator type exists only for PR. Items 0 to 12 are added in order, so a list
        ' index equals the position in funRetornaTpIndicadorBasico's array.
        If glbUFPrefeitura = "PR" Then

            cboTipoIndicadorBasico.Clear()

            For lintI As Short = 0 To 12

                cboTipoIndicadorBasico.AddItem(funRetornaTpIndicadorBasico(lintI), -1)

            Next

            cboTipoIndicadorBasico.ListIndex = -1

            lbTipoIndicadorBasico.Visible = True
            cboTipoIndicadorBasico.Visible = True

        End If

        Me.Tag = "#LIMPAR#"

     
    End Sub
    ''' <summary>
    ''' The lookup leaves the chosen code in glbItemSelect. Clearing it stops a later lookup from
    ''' reusing the value, and the TAB moves focus so the Leave handler loads the record.
    ''' </summary>
    Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick

        funConsultaTabela(glfTabela, True)

        If glbItemSelect <> "" Then

            mskcdIndicador.Text = glbItemSelect

            glbItemSelect = VB6VariantMethods.Null6

            SendKeys("{TAB}", False)

        End If
        
    End Sub
    ''' <summary>
    ''' Fills the form when the code exists and enables Exclui. When the code is new the fields stay
    ''' as they are for entry. Either way Grava is re-evaluated and the code field is disabled, so
    ''' the key cannot change until the form is cleared.
    ''' </summary>
    Private Sub mskcdIndicador_Leave() Handles mskcdIndicador.Leave

        Dim lstrObservacao As String

        lstrObservacao = ""

        If supValidaCampo(mskcdIndicador) Then

            glbSQL = "Select * FROM PPAIndicadoresProg"

            ' Val turns the text into a number, so only a numeric value is placed in the SQL;
            ' non-numeric text yields 0.
            glbSQL = glbSQL + " WHERE cdCodigo = " & Val(mskcdIndicador.Text)


            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then

                mskcdIndicador.Text = glbSnapShot(glfCampo).Value
                mskdsIndicador.Text = glbSnapShot("dsDescricao").Value

                ' Appending an empty string turns a Null column into an empty string; an empty
                ' result is then shown as a single space.
                lstrObservacao = glbSnapShot("dsFinalidade").Value & ""

                If lstrObservacao = "" Then lstrObservacao = " "

                mskdsFinalidade.Text = lstrObservacao
                ' A Null unit is shown as 0 so the symbol lookup below still receives a value.
                mskcdUnidade.Text = If(IsNull(glbSnapShot("cdUnidade").Value), 0, glbSnapShot("cdUnidade").Value)

                mskcdUnidade.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAUnidadesMedida", glfCampo, mskcdUnidade.Text, "dsSimbolo")
                mskdsFormula.Text = glbSnapShot("dsFormulaCalculo").Value
                cboAbrangencia.Text = Strings.Left(glbSnapShot("dsAbrangencia").Value, 30)

                If glbUFPrefeitura = "PR" Then

                    ' Stored value 500 maps back to combo index 12; other values are used directly
                    ' as the index, e.g. 3 selects "3 - Taxa de Alfabetismo".
                    cboTipoIndicadorBasico.ListIndex = If(glbSnapShot("idTipoIndicador").Value = 500, 12, glbSnapShot("idTipoIndicador").Value)

                End If

                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

            End If

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            mskcdIndicador.Enabled = False

        End If

    End Sub
    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick

        funConsultaTabela("PPAUnidadesMedida", True)

        If glbItemSelect <> "" Then

            mskcdUnidade.Text = glbItemSelect

            glbItemSelect = VB6VariantMethods.Null6

            SendKeys("{TAB}", False)

        End If

    End Sub
    ''' <summary>
    ''' The description must pass its checks before the unit is examined. A unit code with no
    ''' PPAUnidadesMedida row shows a message and returns focus to the unit field.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave

        If supValidaCampo(mskdsIndicador) Then
            If Not supCampoPreenchido(mskdsIndicador) Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        If supValidaCampo(mskcdUnidade) Then
            If mskcdUnidade.Text <> "" Then

                glbSQL = "Select * FROM PPAUnidadesMedida"
                glbSQL = glbSQL + " WHERE cdCodigo = " & Val(mskcdUnidade.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma) Then Exit Sub

                If Not glbSnapShot.EOF Then

                    mskcdUnidade.Description = glbSnapShot("dsSimbolo").Value

                Else

                    supSMsgBox("Unidade de Medida não cadastrada!", vbInformation)

                    supVoltaCampo(mskcdUnidade)

                    Exit Sub

                End If

            End If
        End If


    End Sub
    Private Sub mskdsFinalidade_Leave() Handles mskdsFinalidade.Leave

        If supValidaCampo(mskdsIndicador) Then supCampoPreenchido(mskdsIndicador)

    End Sub
    Private Sub mskdsFormula_Leave() Handles mskdsFormula.Leave

        If supValidaCampo(mskdsIndicador) Then supCampoPreenchido(mskdsIndicador)

    End Sub
    Private Sub mskdsIndicador_Leave() Handles mskdsIndicador.Leave

        If supValidaCampo(mskdsIndicador) Then supCampoPreenchido(mskdsIndicador)

    End Sub
    ''' <summary>
    ''' Checks run in this order: permission, dependent rows, user confirmation, then authorization.
    ''' Only then is a transaction opened; any error or failed statement jumps to funErro, which
    ''' rolls back and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    On Error GoTo funErro

        If Not supPermiteExclusao(Me, False, True) Then Exit Sub

        If funPossuiRelacionamentos() Then Exit Sub

        If Not supConfirmaExclusao() Then Exit Sub

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub


        sugBeginTrans()


        SugBloqueiaAcessoMultiUsuario()


        glbSQL = "DELETE FROM PPAIndicadoresProg "

        glbSQL = glbSQL + " Where cdCodigo = " & Val(mskcdIndicador.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenDynamic, glbPlataforma) Then GoTo funErro

        sugCommitTrans()

        supLimpaForm(Me)

        Exit Sub

funErro:

        sugRollback()


        sugTrataMensagensSistema()

        supLimpaForm(Me)

    End Sub
    ''' <summary>
    ''' Returns True, after warning the user, when any PPAIndicadores row with cdChavePrimaria = 0
    ''' uses this code. If the query cannot be opened, the function exits returning False.
    ''' </summary>
    Private Function funPossuiRelacionamentos() As Boolean
        Dim lregIndicadores As DAORecordset
        Dim fRelacionamento As Boolean = False

        glbSQL = "SELECT * FROM PPAIndicadores" _
                    & " WHERE cdChavePrimaria = 0 and " _
                    & "cdIndicador = " & Val(mskcdIndicador.Text)


        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, lregIndicadores) Then Exit Function

        If Not lregIndicadores.EOF Then

            supSMsgBox("Existe Programa cadastrado para este Indicador, não poderá ser excluído!", vbExclamation)

            lregIndicadores.Close()
            fRelacionamento = True

        Else
            lregIndicadores.Close()

        End If

        Return fRelacionamento

    End Function
    ''' <summary>
    ''' New and existing records take the same path: the row is deleted and inserted again inside
    ''' one transaction. Then the description and unit are copied to the linked PPAIndicadores rows.
    ''' A failure at any step rolls back all three statements.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    On Error GoTo funErro

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub


        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        If glbUFPrefeitura = "PR" Then
            ' For PR a basic indicator type must be chosen before anything is written.
            If Not supCampoPreenchido(CType(cboTipoIndicadorBasico, Control)) Then Exit Sub
        End If


        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


        sugBeginTrans()


        SugBloqueiaAcessoMultiUsuario()


        glbSQL = "DELETE FROM PPAIndicadoresProg "

        glbSQL = glbSQL + " Where cdCodigo = " & Val(mskcdIndicador.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenDynamic, glbPlataforma) Then GoTo funErro


        ' Value order below must follow this column list.
        glbSQL = "INSERT INTO PPAIndicadoresProg (cdCodigo, dsDescricao, dsFinalidade, dsFormulaCalculo, dsAbrangencia, cdUnidade, idTipoIndicador)"

        glbSQL = glbSQL + " VALUES ("

        glbSQL = glbSQL & Val(mskcdIndicador.Text) & ","
        ' Text fields go through supDuplicaAspas and are wrapped in double quotes.
        glbSQL = glbSQL & """" & supDuplicaAspas(mskdsIndicador.Text) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas(mskdsFinalidade.Text) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas(mskdsFormula.Text) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas(cboAbrangencia.Text) & ""","

        glbSQL = glbSQL & Val(mskcdUnidade.Text)

        ' idTipoIndicador is 0 outside PR. For PR, index 12 is stored as 500 and any other index
        ' as itself, e.g. index 5 stores 5.
        glbSQL = glbSQL & ", " & If(glbUFPrefeitura = "PR", If(cboTipoIndicadorBasico.ListIndex = 12, 500, cboTipoIndicadorBasico.ListIndex), 0)

        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenDynamic, glbPlataforma) Then GoTo funErro

        ' Uses the UPDATE ... FROM form, aliasing PPAIndicadores as A, so the linked indicator
        ' rows keep the same description and unit as this record.
        glbSQL = "UPDATE A "

        glbSQL = glbSQL & " SET A.dsIndicador = " & """" & supDuplicaAspas(mskdsIndicador.Text) & """"
        glbSQL = glbSQL & " , A.cdUnidade = " & Val(mskcdUnidade.Text)

        glbSQL = glbSQL & " FROM PPAIndicadores A "

        glbSQL = glbSQL & " WHERE A.cdIndicador = " & Val(mskcdIndicador.Text) & " AND A.cdChavePrimaria = 0 "

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenDynamic, glbPlataforma) Then GoTo funErro

        sugCommitTrans()

        ' Recorded only after the commit, so the hint shown by the Limpa handler names a code that
        ' was actually saved.
        glfIndicador = Val(mskcdIndicador.Text)

        supLimpaForm(Me)

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

funErro:

        sugRollback()

        sugTrataMensagensSistema()

        supLimpaForm(Me)

    End Sub
    ''' <summary>
    ''' Prints every record ordered by description. The report opens with the prefeitura name, a
    ''' title and column headings. For each record it prints the description in up to three slices,
    ''' then the finalidade wrapped at 120 characters, the formula, the abrangência and, for PR, the
    ''' basic type.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim lregCidades As DAORecordset
        Dim lstrLinha As String, Observacao As String
        Dim Separacao As String

        lstrLinha = ""
        Observacao = ""

        glbSQL = "SELECT * FROM PPAIndicadoresProg"
        glbSQL = glbSQL + " ORDER BY dsDescricao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, lregCidades) Then Exit Sub

        If lregCidades.EOF Then

            lregCidades.Close()

            supSMsgBox("M9999 - Não existem registros a serem impressos!", vbInformation)

            Call supLimpaForm(Me)

            Exit Sub

        End If

        ' A 132-character buffer is reused for every line that supMontaLinha builds.
        lstrLinha = Space(132)

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If Not supInicializaRelatorio(793, "<@ " & VB6Methods.Format6(Now, "hh:mm", 0, 0) & "@><@" & "Relação Conferência Indicadores" & "@>", Nothing) Then

            lregCidades.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

        supMontaLinha(lstrLinha, glbnmPrefeitura, 130, "C", 2)
        supImprimeLinha(lstrLinha, "")

        supMontaLinha(lstrLinha, "Relação Conferência Indicadores", 130, "C", 2)
        supImprimeLinha(lstrLinha, "")
        Separacao = ""
        supImprimeLinha(Separacao, "")

        supMontaLinha(lstrLinha, "Indicador", 10, "D", 1)
        supMontaLinha(lstrLinha, "Descrição", 100, "E", 12)
        supMontaLinha(lstrLinha, "Unidade Medida", 15, "E", 112)
        supImprimeLinha(lstrLinha, "")


        Do While Not lregCidades.EOF

            ' Lets the user stop a long report; the footer and finalization below still run.
            If glbRelatorioCancelado Then
                Exit Do
            End If

            supMontaLinha(lstrLinha, lregCidades(glfCampo).Value, 10, "D", 1)

            ' The description is split into characters 1–100, 101–200 and 201–250, each slice
            ' printed on its own line at column 12.
            supMontaLinha(lstrLinha, Mid(lregCidades("dsDescricao").Value, 1, 100), 100, "E", 12)
            supMontaLinha(lstrLinha, funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAUnidadesMedida", glfCampo, lregCidades("cdUnidade").Value, "dsSimbolo"), 15, "E", 112)

            supImprimeLinha(lstrLinha, "")

            supMontaLinha(lstrLinha, Mid(lregCidades("dsDescricao").Value, 101, 100), 100, "E", 12)

            supImprimeLinha(lstrLinha, "")


            supMontaLinha(lstrLinha, Mid(lregCidades("dsDescricao").Value, 201, 50), 50, "E", 12)

            supImprimeLinha(lstrLinha, "")

            Separacao = ""
            supImprimeLinha(Separacao, "")

            ' The 21-character label is counted in the wrap. A 200-character finalidade gives 221
            ' characters, printed as lines of 120 and 101.
            Observacao = "Finalidade.........: " & lregCidades("dsFinalidade").Value & ""

            Do While VB6Methods.Len6(Observacao) > 0
                supMontaLinha(lstrLinha, Mid(Observacao, 1, 120), 120, "E", 5)

                supImprimeLinha(lstrLinha, "")

                If VB6Methods.Len6(Observacao) > 120 Then
                    Observacao = Mid(Observacao, 121, VB6Methods.Len6(Observacao) - 120)
                Else
                    Observacao = ""
                End If
            Loop


            ' Formula and abrangência are cut to 120 characters including their labels rather than
            ' wrapped.
            supMontaLinha(lstrLinha, Mid("Fórmula Cálculo....: " & lregCidades("dsFormulaCalculo").Value, 1, 120), 120, "E", 5)

            supImprimeLinha(lstrLinha, "")


            supMontaLinha(lstrLinha, Mid("Abrangência........: " & lregCidades("dsAbrangencia").Value, 1, 120), 120, "E", 5)

            supImprimeLinha(lstrLinha, "")

            If glbUFPrefeitura = "PR" Then
                ' Same 500-to-index-12 mapping as on load, so the printed label matches the combo.
                supMontaLinha(lstrLinha, "Tp Indicador Básico: " & funRetornaTpIndicadorBasico(If(lregCidades("idTipoIndicador").Value = 500, 12, lregCidades("idTipoIndicador").Value)), 120, "E", 5)

                supImprimeLinha(lstrLinha, "")

            End If


            Separacao = ""
            supImprimeLinha(Separacao, "")

            lregCidades.MoveNext()

        Loop

        ' The footer is printed before the report is finalized and the recordset closed.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio(Nothing)

        lregCidades.Close()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Resets every field and rebuilds both combos exactly as on load, disables Grava and Exclui,
    ''' and unlocks the code field for the next lookup.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskcdIndicador.Clear()
        mskdsIndicador.Clear()
        mskdsFinalidade.Clear()
        mskcdUnidade.Clear()
        mskdsFormula.Clear()
        cboAbrangencia.Clear()

        cboAbrangencia.AddItem("Municipal", -1)
        cboAbrangencia.AddItem("Estadual", -1)
        cboAbrangencia.AddItem("Regional", -1)
        cboAbrangencia.AddItem("Nacional", -1)

        cboAbrangencia.ListIndex = -1

        lbTipoIndicadorBasico.Visible = False
        cboTipoIndicadorBasico.Visible = False

        If glbUFPrefeitura = "PR" Then

            cboTipoIndicadorBasico.Clear()

            For lintI As Short = 0 To 12

                cboTipoIndicadorBasico.AddItem(funRetornaTpIndicadorBasico(lintI), -1)

            Next

            cboTipoIndicadorBasico.ListIndex = -1

            lbTipoIndicadorBasico.Visible = True
            cboTipoIndicadorBasico.Visible = True

        End If


        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        mskcdIndicador.Enabled = True

        supVoltaCampo(mskcdIndicador)

        mskcdIndicador.Description = ""

        ' glfIndicador is an Integer, so comparing it with Nothing compares with 0; the hint
        ' appears only after a nonzero code has been saved.
        If glfIndicador <> Nothing Then
            mskcdIndicador.Description = "Último Indicador Cadastrado: " & glfIndicador
        End If

    End Sub
    ''' <summary>
    ''' Maps a combo index to its label: index 0 is empty and index 12 is "500 - Outros". An index
    ''' outside 0 to 12 raises an IndexOutOfRangeException.
    ''' </summary>
    Private Function funRetornaTpIndicadorBasico(ByVal parIndicador As Short)

        Return (New String() {"", _
                              "1 - Taxa de Evasão Escolar", _
                              "2 - Taxa de Repetência Escolar", _
                              "3 - Taxa de Alfabetismo", _
                              "4 - Taxa de Freqüência Escolar", _
                              "5 - Taxa de Atendimento ao Idoso", _
                              "6 - Taxa de Atendimento a População Pelo Programa Saúde da Família - PSF", _
                              "7 - Renda Per Capita", _
                              "8 - Taxa de Analfabetismo de Adultos", _
                              "9 - Taxa de Mortalidade", _
                              "10 - Taxa de Mortalidade Infantil", _
                              "11 - Taxa de Natimortalidade", _
                              "500 - Outros"})(parIndicador)

    End Function
End Class
