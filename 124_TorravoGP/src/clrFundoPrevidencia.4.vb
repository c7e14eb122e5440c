' Backs the pension-fund setup screen: it loads the form, clears it, jumps to the last fund and
' checks the verba codes typed into it. Form_Load registers the TCE parameters, picks edit or
' read-only mode, fills the combos and ends by calling Limpa_form, which resets the TCE parameter
' it registered. Read-only mode is marked by the "(Consulta)" suffix in the form title, and
' Form_Unload reads that suffix to decide whether to call SegurancaVerbaDrop. The Leave handlers
' return focus through supVoltaCampo whenever a check fails. Loop_Verba_Pendente_Work walks the
' shared glfVerbaPendente array and stops at the first sequencing error.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFundoPrevidencia
    Inherits SUControlador

    ''' <summary>
    ''' Loads the fund with the highest CdFundoPrevidencia (TOP 1 ordered DESC). Only the success
    ''' path re-enables this button; on an empty table or a failed query it stays disabled and
    ''' cmdPrimeiroFundoPrevidencia is enabled.
    ''' </summary>
    Public Sub cmdUltimoFundoPrevidencia_Click()
        On Error GoTo TrataErro
        Dim rc As DAORecordset
        cmdUltimoFundoPrevidencia.Enabled = False
        ' Clears the form first so that values from a previously shown fund cannot mix with the
        ' one about to be loaded.
        Call Limpa_form()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If supCreateRecordset("SELECT TOP 1 * FROM TipoFundoPrevidencia ORDER BY CdFundoPrevidencia DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTipoForwardOnly, glbPlataforma, rc) Then
            ' EOF on the first read of a TOP 1 query means the table has no rows.
            If rc.EOF Then
                Call supSMsgBox("Tabela Vazia.", vbExclamation)
                cmdPrimeiroFundoPrevidencia.Enabled = True
                Call supVoltaCampo(mskcdFundoPrevidencia)
                rc.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' The key is written into the code field before ReabreArquivo is called. The field is
            ' then disabled so the shown record's key cannot be edited until Limpa_form enables it
            ' again.
            mskcdFundoPrevidencia.Text = rc("cdFundoPrevidencia").Value
            rc.Close()
            Call ReabreArquivo()
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdFundoPrevidencia.Enabled = False
            Call supVoltaCampo(txtdsFundoPrevidencia)
            cmdUltimoFundoPrevidencia.Enabled = True
        Else
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            cmdPrimeiroFundoPrevidencia.Enabled = True
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub Form_Load()

        Dim oSocVld As New clseSocialValida

        On Error GoTo TrataErro

        Call FactoryTriggerTCE_Initialize() 'Inicializa a interface do trigger TCE.
        ' Registers the cdFundoPrevidencia and Form_Height parameter fields. This must come before
        ' Limpa_form, which writes 0 into cdFundoPrevidencia by name.
        With locParametrosTCE
            Call .Insert()
            Call .AddField("cdFundoPrevidencia", enuContainerDataType.enuContainerNumero)
            Call .AddField("Form_Height", enuContainerDataType.enuContainerNumero)
        End With

        Call ajustaPropriedadesPadrao(Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        ' Read-only mode is chosen when SegurancaVerbaCreate returns non-zero, or when it returns
        ' 0 but Verifica_Seguranca_Calculo returns a non-empty text. Only the second case shows
        ' the calculation-in-progress message.
        If SegurancaVerbaCreate() = 0 Then
            If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
                ' The "(Consulta)" suffix is the flag Form_Unload tests, so the title text must
                ' keep it exactly.
                Form.Text = "Fundo de Previdência - Verba (Consulta)"
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                If supAmbienteDesktop() Then
                    mskcdFundoPrevidencia.ForeColor = Color.Blue
                    ' The read-only colouring of the key field applies only in the desktop
                    ' environment.
                    mskcdFundoPrevidencia.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                End If
                supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", vbExclamation)
            Else
                Form.Text = "Fundo de Previdência - Verba"
            End If
        Else
            Form.Text = "Fundo de Previdência - Verba (Consulta)"
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            If supAmbienteDesktop() Then
                mskcdFundoPrevidencia.ForeColor = Color.Blue
                mskcdFundoPrevidencia.BackColor = VB6Support.FromOleColor6(&H80FFFF)
            End If
        End If

        ' Each ItemData value is one less than the number shown in the item text, for example
        ' "2-Previdência Complementar" stores 1.
        cboTipoPlano.AddItem("1-Fundo de Previdência(RPPS)")
        cboTipoPlano.ItemData(cboTipoPlano.NewIndex) = 0
        cboTipoPlano.AddItem("2-Previdência Complementar")
        cboTipoPlano.ItemData(cboTipoPlano.NewIndex) = 1
        cboTipoPlano.AddItem("3-Seguro de Saúde")
        cboTipoPlano.ItemData(cboTipoPlano.NewIndex) = 2

        msknrCNPJ.ThousandDelimiter = False
        msknrCNPJ.Mask = "00.000.000/0000-00"

        ' ItemData does not follow display order: FAPI stores 2, FUNPRESP stores 3 and
        ' "Previdência Complementar" stores 1. Code that reads ItemData therefore gets these
        ' values whatever the item's position.
        With cboTipoPrevComplementar
            .Clear()
            .AddItem("FAPI")
            .ItemData(.NewIndex) = 2
            .AddItem("FUNPRESP")
            .ItemData(.NewIndex) = 3
            .AddItem("Previdência Complementar")
            .ItemData(.NewIndex) = 1
        End With

        Call EnableCamposPrevidenciaSuplementar(False)
        Call LimpaLabelPrevidenciaSuplementar()

        ' Fills cmbtpPlanRP from the "tpPlanRP" list of the eSocial validation object, which is
        ' released right after.
        oSocVld.CarregaItensCombo(cmbtpPlanRP, "tpPlanRP", "")
        oSocVld = Nothing

        'Inicia Interface do TriggerTCE para este formulário.
        locFactoryTriggerTCE.Init(Form)

        ' Runs last, after locFactoryTriggerTCE.Init, because Limpa_form calls
        ' locFactoryTriggerTCE.LimparForm.
        Call Limpa_form()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resume Next lets the unload go on even if the drop fails. SegurancaVerbaDrop is called only
    ''' when the form was opened in edit mode, judged by the absence of "(Consulta)" in the title.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If InStr(Form.Text, "(Consulta)") = 0 Then
            Call SegurancaVerbaDrop()
        End If
    End Sub

    ''' <summary>
    ''' Resets the form to its "no record" state. Grava and Exclui are disabled and the key field is
    ''' enabled, so the user must enter or navigate to a fund first. chkInDeduzIRRF defaults to
    ''' checked, and the frames and chkRppsPrincipal stay disabled.
    ''' </summary>
    Private Sub Limpa_form()
        On Error GoTo TrataErro
        Call LimpaFormNovo(Form)
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        mskcdFundoPrevidencia.Enabled = True
        chkInDeduzIRRF.Value = 1
        Frame1.Enabled = False
        Frame2.Enabled = False
        ocxFrameContribuicaoSuplementar.Enabled = False
        chkRppsPrincipal.Enabled = False

        Call SequenciaLivre()

        ' Resets the TCE key parameter to 0 before the trigger interface clears its own state.
        locParametrosTCE.FieldByName("cdFundoPrevidencia").Value = 0

        Call locFactoryTriggerTCE.LimparForm()

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Walks glfVerbaPendente from index 0 and processes only entries whose InAlterouSequencia is
    ''' "N". Returns 0 when all entries were walked, or -1 at the first sequencing failure. Example:
    ''' with states N,S,N, indexes 0 and 2 are processed and 1 is skipped; after index 2 the counter
    ''' becomes 3, exceeds UBound 2, and the loop ends.
    ''' </summary>
    Private Function Loop_Verba_Pendente_Work() As Short
        Dim intSeqAtual As Short
        Dim intRetSeq As Short
        Dim Retorno As Short
        Dim Sair As Short

        intSeqAtual = 0
        Sair = -1
        Retorno = 0

        Do
            If glfVerbaPendente(intSeqAtual).InAlterouSequencia.Value = "N" Then
                ' The entry is marked "S" before the work call, so it is skipped if the loop meets
                ' it again.
                glfVerbaPendente(intSeqAtual).InAlterouSequencia.Value = "S"

                intRetSeq = Sequencia_Verba_Pendente_Work(glfVerbaPendente(intSeqAtual).cdVerba)

                Call InstanciaProgressoAtualiza("Aguarde...", "Verificando Sequência de Cálculo", CStr(glfVerbaPendente(intSeqAtual).cdVerba), "", 0)

                ' A -1 result marks the entry "ERRO" and stops the walk at once, leaving later
                ' entries untouched.
                If intRetSeq = -1 Then
                    glfVerbaPendente(intSeqAtual).InAlterouSequencia.Value = "ERRO"
                    Retorno = -1
                    Exit Do
                End If

                ' A zero result means there is nothing further to do for this verba; any other
                ' value is passed on with the current index.
                If intRetSeq <> 0 Then
                    Call Verba_Pendente_Work(glfVerbaPendente(intSeqAtual).cdVerba, intRetSeq, intSeqAtual)
                End If
            End If
            intSeqAtual = intSeqAtual + 1
            ' UBound is read again on every pass, so entries added to the array during the loop
            ' are visited too.
            If intSeqAtual > VB6ArrayMethods.UBound6(glfVerbaPendente, 1) Then
                Sair = 0
            End If

        Loop While Sair = -1

        Return Retorno
    End Function
    ''' <summary>
    ''' Loads the fund whose code was typed. The load is skipped when focus moved to one of the four
    ''' navigation buttons, so that button's own handler can load the record instead.
    ''' </summary>
    Public Sub mskcdFundoPrevidencia_Leave()
        On Error GoTo TrataErro
        If Not supValidaCampo(mskcdFundoPrevidencia) Then Exit Sub
        If Not supCampoPreenchido(mskcdFundoPrevidencia) Then Exit Sub
        If Form.ActiveControl6 Is cmdPrimeiroFundoPrevidencia Then Exit Sub
        If Form.ActiveControl6 Is cmdFundoPrevidenciaAnterior Then Exit Sub
        If Form.ActiveControl6 Is cmdProximoFundoPrevidencia Then Exit Sub
        If Form.ActiveControl6 Is cmdUltimoFundoPrevidencia Then Exit Sub

        ' Val gives 0 for zero and for non-numeric text, so both cases send focus back to the
        ' field.
        If Val(mskcdFundoPrevidencia.Text) = 0 Then
            Call supVoltaCampo(mskcdFundoPrevidencia)
            Exit Sub
        End If

        Call ReabreArquivo()
        mskcdFundoPrevidencia.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A blank field clears the description. Otherwise the verba must exist (a non-empty "A"
    ''' lookup), have category "F", and differ from the text in verba fields 5, 6 and 7. Fields 0 to
    ''' 4 are not compared with one another.
    ''' </summary>
    Public Sub mskCdVerba0_Leave()
        If Not supValidaCampo(mskcdVerba0) Then Exit Sub
        If Not supCampoPreenchido(mskcdVerba0) Then
            mskcdVerba0.Description = ""
            Exit Sub
        End If
        mskcdVerba0.Description = Procuraverba(mskcdVerba0.Text, "A")
        If mskcdVerba0.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)
            Call supVoltaCampo(mskcdVerba0)
            Exit Sub
        End If
        ' A second lookup with "C" returns the category letter; only "F" passes.
        If (Procuraverba(mskcdVerba0.Text, "C") <> "F") Then
            supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
            Call supVoltaCampo(mskcdVerba0)
            Exit Sub
        End If
        ' These are plain text comparisons, so two codes match only if the field texts are
        ' identical.
        If mskcdVerba0.Text = mskcdVerba5.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba0)
            Exit Sub
        End If
        If mskcdVerba0.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba0)
            Exit Sub
        End If
        If mskcdVerba0.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba0)
        End If
    End Sub

    ''' <summary>
    ''' Same checks as mskCdVerba0_Leave, applied to field 1.
    ''' </summary>
    Public Sub mskCdVerba1_Leave()
        If Not supValidaCampo(mskcdVerba1) Then Exit Sub
        If Not supCampoPreenchido(mskcdVerba1) Then
            mskcdVerba1.Description = ""
            Exit Sub
        End If
        mskcdVerba1.Description = Procuraverba(mskcdVerba1.Text, "A")
        If mskcdVerba1.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)
            Call supVoltaCampo(mskcdVerba1)
            Exit Sub
        End If
        If (Procuraverba(mskcdVerba1.Text, "C") <> "F") Then
            supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
            Call supVoltaCampo(mskcdVerba1)
            Exit Sub
        End If
        If mskcdVerba1.Text = mskcdVerba5.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba1)
            Exit Sub
        End If
        If mskcdVerba1.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba1)
            Exit Sub
        End If
        If mskcdVerba1.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba1)
        End If
    End Sub

    ''' <summary>
    ''' Same checks as mskCdVerba0_Leave, applied to field 2.
    ''' </summary>
    Public Sub mskCdVerba2_Leave()
        If Not supValidaCampo(mskcdVerba2) Then Exit Sub
        If Not supCampoPreenchido(mskcdVerba2) Then
            mskcdVerba2.Description = ""
            Exit Sub
        End If
        mskcdVerba2.Description = Procuraverba(mskcdVerba2.Text, "A")
        If mskcdVerba2.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)
            Call supVoltaCampo(mskcdVerba2)
            Exit Sub
        End If
        If (Procuraverba(mskcdVerba2.Text, "C") <> "F") Then
            supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
            Call supVoltaCampo(mskcdVerba2)
            Exit Sub
        End If
        If mskcdVerba2.Text = mskcdVerba5.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba2)
            Exit Sub
        End If
        If mskcdVerba2.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba2)
            Exit Sub
        End If
        If mskcdVerba2.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba2)
        End If
    End Sub

    ''' <summary>
    ''' Like field 0, except the category check is skipped when Val of the text is 0 or less.
    ''' </summary>
    Public Sub mskCdVerba3_Leave()
        If Not supValidaCampo(mskcdVerba3) Then Exit Sub
        If Not supCampoPreenchido(mskcdVerba3) Then
            mskcdVerba3.Description = ""
            Exit Sub
        End If
        mskcdVerba3.Description = Procuraverba(mskcdVerba3.Text, "A")
        If mskcdVerba3.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)
            Call supVoltaCampo(mskcdVerba3)
            Exit Sub
        End If
        ' A code that evaluates to 0 passes without the "F" category requirement.
        If Val(mskcdVerba3.Text) > 0 Then
            If (Procuraverba(mskcdVerba3.Text, "C") <> "F") Then
                supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
                Call supVoltaCampo(mskcdVerba3)
                Exit Sub
            End If
        End If
        If mskcdVerba3.Text = mskcdVerba5.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba3)
            Exit Sub
        End If
        If mskcdVerba3.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba3)
            Exit Sub
        End If
        If mskcdVerba3.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba3)
        End If
    End Sub

    ''' <summary>
    ''' Like field 3: the category check applies only to codes greater than 0.
    ''' </summary>
    Public Sub mskCdVerba4_Leave()
        If Not supValidaCampo(mskcdVerba4) Then Exit Sub
        If Not supCampoPreenchido(mskcdVerba4) Then
            mskcdVerba4.Description = ""
            Exit Sub
        End If
        mskcdVerba4.Description = Procuraverba(mskcdVerba4.Text, "A")
        If mskcdVerba4.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)
            Call supVoltaCampo(mskcdVerba4)
            Exit Sub
        End If
        If Val(mskcdVerba4.Text) > 0 Then
            If (Procuraverba(mskcdVerba4.Text, "C") <> "F") Then
                supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
                Call supVoltaCampo(mskcdVerba4)
                Exit Sub
            End If
        End If
        If mskcdVerba4.Text = mskcdVerba5.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba4)
            Exit Sub
        End If
        If mskcdVerba4.Text = mskcdVerba6.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba4)
            Exit Sub
        End If
        If mskcdVerba4.Text = mskcdVerba7.Text Then
            supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(mskcdVerba4)
        End If
    End Sub
    ''' <summary>
    ''' The checks run in a fixed order and the first failure returns focus: the eSocial check (when
    ''' enabled), existence, category and range according to the fund code, the link table,
    ''' duplicates with fields 6 and 7, and use by another fund. The last two checks run only when
    ''' the link-table recordset is created.
    ''' </summary>
    Public Sub mskCdVerba5_Leave()
        Dim rc As DAORecordset

        If Not supValidaCampo(mskcdVerba5) Then Exit Sub
        If Not supCampoPreenchido(mskcdVerba5) Then
            mskcdVerba5.Description = ""
            Exit Sub
        End If

        ' The eSocial check runs only when funHabilitaeSocial allows it; a non-empty returned text
        ' is the rejection message.
        If funHabilitaeSocial("frmFundoPrevidencia", False) Then
            Dim strRetorno As String

            strRetorno =
                glfclseSocialRubrica.FundoPrevidenciaCritica(
                    CShort(mskcdFundoPrevidencia.Text),
                    CShort(Val(mskcdVerba5.Text)))
            If strRetorno <> "" Then
                Call supSMsgBox(strRetorno, vbExclamation)
                Call supVoltaCampo(mskcdVerba5)
                Exit Sub
            End If
        End If

        mskcdVerba5.Description = Procuraverba(mskcdVerba5.Text, "A")
        If mskcdVerba5.Description = "" Then
            supSMsgBox("Verba não Cadastrada.", vbExclamation)
            Call supVoltaCampo(mskcdVerba5)
            Exit Sub
        End If

        ' glbParametro is a shared global reused here as scratch: first the category letter, later
        ' the fund code returned by EhVerbaPrevSupValido.
        glbParametro = Procuraverba(mskcdVerba5.Text, "C")

        ' Fund code "1" is matched as text; every other code follows the Else rules.
        If mskcdFundoPrevidencia.Text = "1" Then

            If Not ((glbParametro = "D") Or (glbParametro = "F")) Then
                supSMsgBox("Verba deve ser Categoria de Desconto ou Formadora.", vbExclamation)
                Call supVoltaCampo(mskcdVerba5)
                Exit Sub
            End If
            ' For fund 1 the code must be 1000 or more and outside 4000–5999. Example: 999 and
            ' 4500 are rejected, while 1200 and 6000 pass.
            If (Val(mskcdVerba5.Text) < 1000) Or
                ((Val(mskcdVerba5.Text) >= 4000) And (Val(mskcdVerba5.Text) <= 5999)) Then
                supSMsgBox(
                    "Verba não pode ser menor que 1000, nem estar entre 4000 e 5999 (" & mskcdVerba5.Text & ").",
                    vbExclamation)
                Call supVoltaCampo(mskcdVerba5)
                Exit Sub
            End If

        Else

            If (glbParametro <> "D") Then
                supSMsgBox("Verba deve ser Categoria de Desconto.", vbExclamation)
                Call supVoltaCampo(mskcdVerba5)
                Exit Sub
            End If

            ' For other funds the code must be under 1000 or within 4000–5999. Example: 500 and
            ' 4500 pass, while 3000 and 6000 are rejected.
            If ((Val(mskcdVerba5.Text) >= 1000) And (Val(mskcdVerba5.Text) < 4000)) Or (Val(mskcdVerba5.Text) >= 6000) Then
                supSMsgBox(
                    "Verba não pode estar entre 1000 e 3999, nem ser maior que 5999 (" & mskcdVerba5.Text & ").",
                    vbExclamation)
                Call supVoltaCampo(mskcdVerba5)
                Exit Sub
            End If

        End If


        ' Rejects a verba that appears as cdVerbaDestino in VinculoEmpregaticioVerba.
        ' CLng(Val(...)) turns the text into a plain integer before it goes into the SQL.
        If supCreateRecordset(
            "SELECT * FROM VinculoEmpregaticioVerba WHERE cdVerbaDestino = " & CStr(CLng(Val(mskcdVerba5.Text))), 0, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.tpTipoForwardOnly, glbPlataforma, rc) Then
            Try
                If Not rc.EOF Then
                    supSMsgBox(
                        "Esta verba é de vínculo com a verba de origem = " & rc("cdverbaOrigem").Value &
                        ", não pode ser utilizada.", vbExclamation)
                    Call supVoltaCampo(mskcdVerba5)
                    Exit Sub
                End If
            Finally
                ' Finally closes the recordset on both paths, including the Exit Sub inside Try.
                rc.Close()
            End Try

            If mskcdVerba5.Text = mskcdVerba6.Text Then
                supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
                Call supVoltaCampo(mskcdVerba5)
                Exit Sub
            End If
            If mskcdVerba5.Text = mskcdVerba7.Text Then
                supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
                Call supVoltaCampo(mskcdVerba5)
                Exit Sub
            End If
            ' Rejects the verba when EhVerbaPrevSupValido returns a positive value different from
            ' the current fund code. Example: on fund 3, a result of 5 is rejected and 5 is shown
            ' in the message, while a result of 0 or 3 passes.
            glbParametro = CStr(
                EhVerbaPrevSupValido(
                    CInt(mskcdVerba5.Text),
                    CInt(mskcdFundoPrevidencia.Text)))
            If (CDbl(glbParametro) > CDbl(0)) And (CDbl(glbParametro) <> Val(mskcdFundoPrevidencia.Text)) Then
                supSMsgBox(
                    "Verba " & mskcdVerba5.Text & " já cadastrada para outro Fundo de Previdência " & glbParametro,
                    vbExclamation)
                Call supVoltaCampo(mskcdVerba5)
                Exit Sub
            End If
        End If
    End Sub


End Class
