' Drives a screen that changes an employee's admission date. Choosing an employee through the
' selector fills in the current admission and inclusion dates and caches the birth date. Leaving
' the new-date field validates the entry and runs the clsFuncionario check, which enables Grava
' only when the check passes. Grava re-reads the stored date to catch concurrent edits, asks for
' confirmation and authorization, then applies the change inside a transaction. Messages raised by
' clsFuncionario through its Critica event collect in ArrayCritica, which the check and the save
' both reset and later print as a report.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VBLibrary
Public Class clrAlteraDataAdmissao
   Inherits SULibrary.SUControlador

   ''' <summary>
   ''' Set True on load and cleared on the first paint, so the form is cleared only once.
   ''' </summary>
   Private locPrimeiraVez As Short
    ''' <summary>
    ''' Criticism messages. Slot 0 is left empty by every ReDim(0) and messages are appended from
    ''' index 1, so an upper bound above 0 means at least one criticism arrived.
    ''' </summary>
    Private ArrayCritica() As String

    '//Definicao dos Componentes do Form
    Public WithEvents mskDtAdmissao As SUControls.ISUMask
    Public WithEvents mskDtInclusao As SUControls.ISUMask
   Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
   Public WithEvents txtNmFuncionario As SUControls.ISUMask
   Public WithEvents txtCdMatricula As SUControls.ISUMask
   Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents mskDtAdmissaoNova As SUControls.ISUMask

    '//DTO e DAO
    Private WithEvents glfClasseFuncionario As clsFuncionario
   ''' <summary>
   ''' Birth date of the selected person as yyyymmdd text, filled by Leitura and compared in
   ''' mskDtAdmissaoNova_Leave.
   ''' </summary>
   Dim locDtNascimento As String = ""

    ''' <summary>
    ''' Employee picker bound to the name, matrícula and contract fields; its AposSelecaoCompleta
    ''' event triggers Leitura.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Runs after an employee is picked. It shows the stored dates and caches the birth date for
    ''' the later range check.
    ''' </summary>
    Private Sub Leitura()

      With Me
          mskDtAdmissao.Text = VB6Methods.Format6(SelecaoFuncionario.InformacaoDoFuncionario("DtAdmissao"), "dd/mm/yyyy")
          mskDtInclusao.Text = VB6Methods.Format6(SelecaoFuncionario.InformacaoDoFuncionario("dtInclusao"), "mm/yyyy")

         Dim locCodigoPessoa As Double
         locCodigoPessoa = SelecaoFuncionario.Codigo()
         locDtNascimento = BuscaInformacaoPessoa(locCodigoPessoa, "dtNascimento")
         ' The yyyymmdd form lets plain string comparison order dates chronologically.
         locDtNascimento = VB6Methods.Format6(locDtNascimento, "yyyymmdd")
      End With

   End Sub

    ''' <summary>
    ''' Sets Cancel to -1 (True) to refuse closing while the button bar is disabled, which is the
    ''' case only while a save is running.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            With Me
                If sbbButtonBar.Enabled = False Then
                    Cancel = -1
                End If
            End With
        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends each message from clsFuncionario to ArrayCritica, and sets Cancel when the message
    ''' is flagged to interrupt, so the caller can stop processing.
    ''' </summary>
    Public Sub glfClasseFuncionario_Critica(ByVal mensagem As String, ByVal Interrompe As Object, ByRef Cancel As Boolean) Handles glfClasseFuncionario.Critica

        Try
            ' Grows the array by one and writes to the new last slot, so messages keep their
            ' arrival order after the empty slot 0.
            ReDim Preserve ArrayCritica(VB6ArrayMethods.UBound6(ArrayCritica, 1) + 1)
            ArrayCritica(VB6ArrayMethods.UBound6(ArrayCritica, 1)) = mensagem

            If Interrompe Then
                Cancel = True
            End If
        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Shows clsFuncionario progress text in the progress window. DoEvents lets the window repaint
    ''' during the long operation.
    ''' </summary>
    Public Sub glfClasseFuncionario_Notifica(ByVal mensagem As String) Handles glfClasseFuncionario.Notifica

        Try
            InstanciaProgressoAtualiza(mensagem, "", "", "", 0)
            VB6Methods.DoEvents6()
        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the new admission date. Each guard exits without changing anything; past the guards,
    ''' the change is committed or rolled back as a whole, and the Finally block always re-enables
    ''' the controls.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

      Dim locArguments As Object = Nothing, locCdMatricula As String = ""
        Try

            If Not supCampoPreenchido(txtNmFuncionario) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtAdmissaoNova) Then
                Exit Sub
            End If

            ' Strips a check-digit hyphen by keeping all characters but the last two, then adding
            ' the last one: "12345-6" becomes "12345" & "6" = "123456".
            If InStr(1, txtCdMatricula.Text, "-") > 0 Then
                locCdMatricula = Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1)
            Else
                locCdMatricula = txtCdMatricula.Text
            End If

            ' Concurrency check: if the stored date no longer matches the one read at selection,
            ' Grava is disabled and the user must select the employee again.
            If BuscaInformacaoFuncionario(locCdMatricula, mskSqContrato.Text, "dtAdmissao") <> mskDtAdmissao.Text Then
                supSMsgBox("A Data de Admissão foi alterada por outro processo.", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = False
                Exit Sub
            End If

            If supFMsgBox("Confirma a alteração da Data de Admissão?", vbYesNo + vbQuestion) = vbNo Then
                Exit Sub
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Argument set for clsFuncionario, using the same keys as the check in
            ' mskDtAdmissaoNova_Leave. CompareMode 1 makes key lookup case-insensitive.
            locArguments = VB6Methods.CreateObject6("Scripting.Dictionary")

            locArguments.CompareMode = 1
            locArguments("cdMatricula") = txtCdMatricula.Text
            locArguments("sqContrato") = mskSqContrato.Text
            locArguments("dtAdmissao") = mskDtAdmissao.Text
            locArguments("dtAdmissaoNova") = mskDtAdmissaoNova.Text
            locArguments("Formulario") = "frmAlteraDataAdmissao"
            ' Passes the field caption without its last character.
            locArguments("CampoAdmissao") = Mid(mskDtAdmissaoNova.Caption, 1, VB6Methods.Len6(mskDtAdmissaoNova.Caption) - 1)

            InstanciaProgressoCria("Altera Data de Admissão", 1, False, "Atualizando a Data de Admissão", "", "", "", False)

            ' Disabling the bar also blocks closing the form, through Form_QueryUnload, until the
            ' Finally block re-enables it.
            sbbButtonBar.Enabled = False

            If supAmbienteDesktop Then
                CObj(sbbButtonBar).ClosingMessage = False
            End If

            mskDtAdmissaoNova.Enabled = False

            supBeginTrans()

            ' Clears criticisms left by the earlier check so only the save's messages are
            ' reported.
            ReDim ArrayCritica(0)

            glfClasseFuncionario = New clsFuncionario

            ' A False result rolls back every write made in this transaction.
            If Not glfClasseFuncionario.DataAdmissaoAltera(locArguments) Then
                supRollback()
                InstanciaProgressoDestroi()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                supSMsgBox("Não foi possível efetuar a alteração da Data de Admissão." & Chr(13) &
                            "Verifique as críticas.",
                            vbExclamation)

            Else

                supCommitTrans()

                If VB6ArrayMethods.UBound6(ArrayCritica, 1) > 0 Then
                    InstanciaProgressoDestroi()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    supSMsgBox("Alteração da Data de Admissão efetuada. Verifique as alterações.", vbExclamation)
                Else
                    InstanciaProgressoDestroi()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    supSMsgBox("Alteração da Data de Admissão efetuada.", vbExclamation)
                End If

            End If

            ' The report is printed after both success and failure whenever criticisms were
            ' collected, always with the header for a completed change.
            If VB6ArrayMethods.UBound6(ArrayCritica, 1) > 0 Then
                VerificaCriticas(True)
            End If

            glfClasseFuncionario = Nothing

            ' Resets the screen for the next employee; this step is skipped when an error jumps to
            ' the Catch block.
            sbbButtonBar_Limpa()

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        Finally
            sbbButtonBar.Enabled = True

            If supAmbienteDesktop Then
                CObj(sbbButtonBar).ClosingMessage = True
            End If

            mskDtAdmissaoNova.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

   End Sub

    ''' <summary>
    ''' Prints ArrayCritica as a report. parGrava only selects the header wording: a date change for
    ''' a save, or criticisms for a check. If the report cannot be started, the method exits at once
    ''' and leaves the hourglass pointer showing.
    ''' </summary>
    Public Sub VerificaCriticas(ByVal parGrava As Boolean)

      Dim locLinha As String = ""
      Dim locNI As Short
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        supParametrosConfiguracaoRelatorio("C", 0, "Admissao.rel", True, True, 1)

        If parGrava = True Then
            ' The header is a sequence of <@...@> segments: company, title, reference month, and a
            ' line with matrícula, contract, old and new dates.
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Altera Data de Admissão @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@><@Matrícula: " & txtCdMatricula.Text & " Contrato: " & mskSqContrato.Text & " Data de Admissão alterada de:" & mskDtAdmissao.Text & " para " & mskDtAdmissaoNova.Text & "@>") = False Then
                Exit Sub
            End If
        Else
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Altera Data de Admissão @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@><@Matrícula: " & txtCdMatricula.Text & " Contrato: " & mskSqContrato.Text & " Críticas para Data de Admissão de:" & mskDtAdmissao.Text & " para " & mskDtAdmissaoNova.Text & "@>") = False Then
                Exit Sub
            End If
        End If

        locLinha = Space(132)
        supImprimeLinha(" ")

        ' Starts at index 0, so the empty first slot is printed before the messages. Each message
        ' is fitted into a 132-character line.
        For locNI = 0 To VB6ArrayMethods.UBound6(ArrayCritica, 1)
            supMontaLinha(locLinha, ArrayCritica(locNI), 132, "E")
            supImprimeLinha(locLinha)
        Next

        supFinalizaRelatorio()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Returns the screen to its initial state. Grava stays disabled until a new date passes the
    ''' check on leaving its field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Inicializacao_de_Campos()

            sbbButtonBar.Buttons("Grava").Enabled = False

            glbCdAtivo = 0

            ReDim ArrayCritica(0)

            sbbButtonBar.Enabled = True

            If supAmbienteDesktop Then
                CObj(sbbButtonBar).ClosingMessage = True
            End If

            mskDtAdmissaoNova.Enabled = True


        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the employee selector over the three identification fields and starts with an empty
    ''' criticism list.
    ''' </summary>
    Public Sub Form_Load()
        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", True)

            locPrimeiraVez = True

            ReDim ArrayCritica(0)

            glbCdAtivo = 0

            ajustaPropriedadesPadrao(MyBase.Form)

            VB6Methods.DoEvents6()

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

   ''' <summary>
   ''' Clears the form on the first paint only, once the controls are visible.
   ''' </summary>
   Public Sub Form_Paint()

      With Me

        Try

            If locPrimeiraVez = True Then

               locPrimeiraVez = False

               supLimpaForm(MyBase.Form)

            End If

        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

      End With

   End Sub

   ''' <summary>
   ''' Releases the employee selector; any error here is ignored so the form can still close.
   ''' </summary>
   Public Sub Form_Unload(ByRef Cancel As Short)
      Try

        SelecaoFuncionario.Finalize()

        Catch
        End Try
   End Sub

   ''' <summary>
   ''' Clears the date fields, then resets the employee fields in one of three ways. If the
   ''' matrícula field is locked, it unlocks the name and matrícula fields and keeps their contents.
   ''' If a matrícula is entered, it clears all three employee fields. Otherwise it clears only the
   ''' name when the name field is locked, or all three fields when it is not.
   ''' </summary>
   Private Sub Inicializacao_de_Campos()

        VB6Methods.DoEvents6()

        Me.mskDtAdmissao.Clear()
        Me.mskDtAdmissaoNova.Clear()
        Me.mskDtInclusao.Clear()

        If Me.txtCdMatricula.Enabled = False Then
            Me.txtNmFuncionario.Enabled = True
            Me.txtCdMatricula.Enabled = True
            If Me.txtCdMatricula.Text = "" Then
                supVoltaCampo(Me.txtNmFuncionario)
            Else
                supVoltaCampo(Me.txtCdMatricula)
            End If
            Exit Sub
        End If

        If Me.txtCdMatricula.Text <> "" Or Val(Me.txtCdMatricula.Text) > 0 Then
            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()
            mskSqContrato.Clear()
            Me.txtNmFuncionario.Enabled = True
            supVoltaCampo(Me.txtNmFuncionario)
        Else
            If Me.txtNmFuncionario.Enabled = False Then
                txtNmFuncionario.Clear()
                Me.txtNmFuncionario.Enabled = True
                supVoltaCampo(Me.txtNmFuncionario)
            Else
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                supVoltaCampo(Me.txtNmFuncionario)
            End If
        End If

   End Sub

    ''' <summary>
    ''' Validates the new date when focus leaves the field. The order matters: required fields, then
    ''' the field format, then the date value, then the birth-date limit, and last the business
    ''' check by clsFuncionario. Any failure keeps Grava disabled.
    ''' </summary>
    Public Sub mskDtAdmissaoNova_Leave()

      Dim locArguments As Object = Nothing
        Try
            ' A global "S" flag skips validation entirely.
            If GlbDarExitSub = "S" Then Exit Sub

            If Not supCampoPreenchido(txtNmFuncionario) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If

            If Not supValidaCampo(mskDtAdmissaoNova) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtAdmissaoNova) Then
                Exit Sub
            End If

            If Not supValidaData(mskDtAdmissaoNova) Then
                Exit Sub
            End If


            ' Compares as yyyymmdd text: for a birth date of "19900515", a new date of 14/05/1990
            ' gives "19900514", which is smaller, so it is rejected.
            If VB6Methods.Format6(Me.mskDtAdmissaoNova.Text, "yyyymmdd") < locDtNascimento Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                supSMsgBox("Nova Data de Admissão deve ser maior que Data de Nascimento da Pessoa.", vbExclamation)
                supVoltaCampo(mskDtAdmissaoNova)
                sbbButtonBar.Buttons("Grava").Enabled = False

                Exit Sub
            End If

            locArguments = VB6Methods.CreateObject6("Scripting.Dictionary")

            locArguments.CompareMode = 1
            locArguments("cdMatricula") = txtCdMatricula.Text
            locArguments("sqContrato") = mskSqContrato.Text
            locArguments("dtAdmissao") = mskDtAdmissao.Text
            locArguments("dtAdmissaoNova") = mskDtAdmissaoNova.Text
            locArguments("Formulario") = "frmAlteraDataAdmissao"
            locArguments("CampoAdmissao") = Mid(mskDtAdmissaoNova.Caption, 1, VB6Methods.Len6(mskDtAdmissaoNova.Caption) - 1)

            ' Resets criticisms so a new check never shows messages from an earlier attempt.
            ReDim ArrayCritica(0)

            glfClasseFuncionario = New clsFuncionario

            ' Same arguments as the save, but DataAdmissaoVerifica only checks the date. Its
            ' criticisms are printed with the check header.
            If Not glfClasseFuncionario.DataAdmissaoVerifica(locArguments) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                supSMsgBox("Nova Data de Admissão Inválida. Verifique as críticas." & Chr(13), vbExclamation)

                If VB6ArrayMethods.UBound6(ArrayCritica, 1) > 0 Then
                    VerificaCriticas(False)
                End If

                glfClasseFuncionario = Nothing

                supVoltaCampo(mskDtAdmissaoNova)
                sbbButtonBar.Buttons("Grava").Enabled = False

                Exit Sub
            End If

            ' Passing the check is not enough: supPermiteGravacao decides whether Grava becomes
            ' enabled.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False)

            glfClasseFuncionario = Nothing


        Catch excecao As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

   Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
      Leitura()
   End Sub

   ''' <summary>
   ''' Hands the ISUForm to the SUControlador base, which exposes it as MyBase.Form.
   ''' </summary>
   Public Sub New(ByVal parForm As SUControls.ISUForm)
      MyBase.New(parForm)
   End Sub

End Class
