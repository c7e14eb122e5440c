' Handles employee selection on the variable-movement screen and checks entries against fixed
' movements. VerificarFuncionarioMvtoFixo looks for a fixed movement with the same registration,
' contract, pay item and calculation type that is valid on the first day of the entered month. It
' may ask whether to reject that match, then appends one formatted line to glfLog and sets
' glfFuncDuplicado. glfMatriculaAnt and glfPrimeiraGravação carry over between calls, so log lines
' and their indentation depend on call order. The selection events warn about the chosen employee
' and refill calculation data, and block leaving the registration field for some target controls.
Imports System.ComponentModel
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
  Inherits SULibrary.SUControlador

  Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

  Private dadosSelecaoFuncionario As New Seleciona

  Private glfNomeTabela As String = ""
  Private glfNomeTabela2 As String = ""

  Private glfNomePessoa As String = ""
  Private glfDescricaoLog As String = ""
  Private glfVerbasFaltas As String = ""

  Private glfMsg As String = ""
  Private glfLog As String = ""
  Private glfLinha As String = ""

  Private glfPodeExcluirTodos As Boolean = True

  ' Variaveis para melhorar a performance do sistema
  Private glfTpcategoria As New VB6FixedString(1)
  Private glfMascara As New VB6FixedString(50)

  Public WithEvents cmdCancela As SUControls.ISUCommandButton

  Public Sub New(ByVal parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub


  Private Sub VerificarFuncionarioMvtoFixo(ByVal matricula As Integer, ByVal sequencia As Integer, ByVal verba As Integer)
    Dim mensagem As String
    mensagem = ""
    ' The duplicate flag starts cleared. In registration mode, resetting the previous registration
    ' to 0 means every match is logged, unless the registration itself is 0.
    glfFuncDuplicado = 0
    If optMatricula.Value Then
      glfMatriculaAnt = 0
    End If
    glbSQL = "Select MovimentoFixo.CdMatricula, MovimentoFixo.SqContrato, Funcionario.cdPessoa, Pessoa.NmPessoa "
    glbSQL = glbSQL & "FROM "
    glbSQL = glbSQL & "MovimentoFixo, Funcionario, Pessoa "
    glbSQL = glbSQL & "WHERE "
    glbSQL = glbSQL & "(MovimentoFixo.cdMatricula = " & matricula
    glbSQL = glbSQL & " AND MovimentoFixo.sqContrato = " & sequencia & ")"
    ' Both bounds use the entered month text with "01/" prefixed, formatted as mm/dd/yyyy. A fixed
    ' movement matches only if its validity range covers that first day.
    glbSQL = glbSQL & " AND (MovimentoFixo.DtInicioValidade <= #" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
    glbSQL = glbSQL & " AND MovimentoFixo.DtFinalValidade >= #" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
    glbSQL = glbSQL & " AND MovimentoFixo.cdVerba = " & verba
    glbSQL = glbSQL & " AND MovimentoFixo.TpCalculo = " & glfTpCalculo
    glbSQL = glbSQL & " AND Funcionario.CdMatricula = " & matricula
    glbSQL = glbSQL & " AND Funcionario.sqContrato = " & sequencia
    glbSQL = glbSQL & " AND Funcionario.cdPessoa = Pessoa.cdPessoa"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snfVerbaMVFixo)
    If Not snfVerbaMVFixo.EOF Then
      ' In value mode there is no prompt, and a match goes straight to logging.
      If Not optValor.Value Then
        If optMatricula.Value Then
          mensagem = "Existe a Verba: " & verba & " no movimento fixo para este funcionário. Deseja rejeitar?"
        Else
          mensagem = "Existe a matrícula: " & matricula & " no movimento fixo com esta verba. Deseja rejeitar?"
        End If
        ' Yes stores -1, the VB6 True value, in glfRejeitarFuncMovFixo. No clears both flags and
        ' returns before glfMatriculaAnt is updated.
        If supFMsgBox(mensagem & "  ", vbYesNo + vbQuestion, 0) = vbYes Then
          glfRejeitarFuncMovFixo = -1
        Else
          glfRejeitarFuncMovFixo = 0
          glfFuncDuplicado = 0
          Exit Sub
        End If
      End If
      ' Logs only when this registration differs from the previous call. In pay-item mode,
      ' consecutive calls for the same registration add a single log line.
      If matricula <> glfMatriculaAnt Then
        If optMatricula.Value Then
          glbSQL = "Select DsVerba "
          glbSQL = glbSQL & " from Verba "
          glbSQL = glbSQL & " where "
          glbSQL = glbSQL & " cdVerba = " & verba
          ' If the pay-item description query fails, the method returns without logging and
          ' without marking a duplicate.
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snfDsVerba) Then
            Exit Sub
          End If
          If glfPrimeiraGravação Then
            glfLog = glfLog & (" " & VB6Methods.Format6(verba, "@@@@@@", 0, 0) & "  -  " & snfDsVerba("DsVerba").Value & Chr(13))
          Else
            glfLog = glfLog & ("  " & VB6Methods.Format6(verba, "@@@@@@", 0, 0) & "  -  " & snfDsVerba("DsVerba").Value & Chr(13))
          End If
          snfDsVerba.Close()
        Else
          If glfPrimeiraGravação Then
            ' Fixed-width columns come from the "@" masks: registration in 8 characters and
            ' contract in 3, followed by the person's name.
            glfLog = glfLog & (" " & VB6Methods.Format6(snfVerbaMVFixo("cdMatricula").Value, "@@@@@@@@", 0, 0) & "   " & VB6Methods.Format6(snfVerbaMVFixo("Sqcontrato").Value, "@@@", 0, 0) & "      " & snfVerbaMVFixo("NmPessoa").Value & Chr(13))
          Else
            glfLog = glfLog & ("  " & VB6Methods.Format6(snfVerbaMVFixo("cdMatricula").Value, "@@@@@@@@", 0, 0) & "   " & VB6Methods.Format6(snfVerbaMVFixo("Sqcontrato").Value, "@@@", 0, 0) & "      " & snfVerbaMVFixo("NmPessoa").Value & Chr(13))
          End If
        End If
        glfPrimeiraGravação = 0
      End If
      ' -1 marks that a fixed-movement match was found for this call.
      glfFuncDuplicado = -1
    End If
    glfMatriculaAnt = matricula
    snfVerbaMVFixo.Close()
  End Sub


  Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

    Try

      glfCdMatricula = Val(SelecaoFuncionario.Matricula)
      ' Val returns 0 for empty or non-numeric text, which skips both status checks.
      If glfCdMatricula Then
        ' A non-empty rescission date only triggers a warning. Processing continues afterwards.
        If BuscaInformacaoFuncionario(glfCdMatricula, SelecaoFuncionario.Contrato, "dtRescisao") <> "" Then
          supSMsgBox("Funcionário demitido.", vbExclamation)
        End If

        ' False from the leave check means the employee is on leave on glbDtRef. This case is also
        ' only a warning.
        If VerificaFuncAfastamento(glfCdMatricula, SelecaoFuncionario.Contrato, glbDtRef, glbDtRef) = False Then
          supSMsgBox("Funcionário Afastado.", vbExclamation)
        End If
      End If

      With CmdBotaoConsultaEspecifica
        .Enabled = False
      End With

      If optRendimentos.Value Then
        ReabreArquivo()
        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
      Else
        Dim wli As Short
        Dim wlfFinalCbo As Short
        wli = 0
        ' Vacation calculations load their sequence list separately. Other types copy cboSqCalculo
        ' into cboSqCalculo2 and keep the same selected index.
        If cboTpCalculo.Text = "Férias" Then
          subCarregaSeqCalculo()
        Else
          cboSqCalculo2.Clear()
          wlfFinalCbo = cboSqCalculo.ListCount
          For wli = 0 To wlfFinalCbo
            cboSqCalculo2.AddItem(cboSqCalculo.List(wli), -1)
            cboSqCalculo2.ListIndex = cboSqCalculo.ListIndex
          Next
        End If
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Public Sub SelecaoFuncionario_MatriculaAntesLeave(sender As Object, e As CancelEventArgs) Handles SelecaoFuncionario.MatriculaAntesLeave

    ' Cancel is set when focus is moving to the specific-query button or to either option button.
    If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then
      e.Cancel = True
    ElseIf Form.ActiveControl6 Is optMatricula OrElse Form.ActiveControl6 Is optRendimentos Then
      e.Cancel = True
    End If

  End Sub

End Class
