' Supports a file-generation screen: it picks and names the output file, counts contracts by a
' summed benefit value, and decides whether per-branch totalling is offered. TotalizaPAT walks the
' contracts selected by the saved query glfSQLsalvo and, for each one, sums topic-6 payroll items
' into glfVlPAT. It then counts the contract into glfAte5SM or glfAcima5SM. TotalizaPorFilial
' compares branch keys to enable chkTotaliza. The txtNMArquivo handlers fill a default path on
' entry, filter keystrokes, and force a ".txt" extension on exit.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrGeracaoRais
  Inherits SUControlador

  Private Function Seleciona_Arquivo(pFlags As Integer, pDefaultExt As String, pFilename As String, pDialogTitle As String, pFilterIndex As Short, pFilter As String, pAction As Short) As Short

    ' The result stays -1 unless an early exit returns 0, so a successful selection, or a
    ' non-desktop run that skips the dialog, returns -1.
    Seleciona_Arquivo = -1

    On Error Resume Next

    ' With CancelError set, a cancelled dialog raises an error, and On Error Resume Next lets the
    ' Err.Number check below catch it and return 0.
    If supAmbienteDesktop() Then
      cmd.CancelError = True
      cmd.Flags = pFlags
      cmd.DefaultExt = pDefaultExt
      cmd.Filename = pFilename
      cmd.DialogTitle = pDialogTitle
      cmd.FilterIndex = pFilterIndex
      cmd.Filter = pFilter
      cmd.InitDir = VB6VariantMethods.CurDir6("")
      cmd.Action = pAction

      If Err.Number <> 0 Then Return 0

      If cmd.Filename = "" Then Return 0

      On Error Resume Next

      ' Only actions above 1 require the chosen file to already exist; a missing file returns 0.
      If pAction > 1 Then If VB6Methods.Dir6(cmd.Filename, FileAttribute.Normal) = "" Then Return 0

    End If

    ' Runs whenever no early return happened, including the non-desktop case. It keeps the first
    ' two characters of the current directory (e.g. "C:") and the full directory.
    glfDrive = Left(VB6VariantMethods.CurDir6(""), 2)
    glfNmDiretorio = VB6VariantMethods.CurDir6("")

  End Function

  ''' <summary>
  ''' Both counters are reset, then each contract adds to exactly one of them if its total is
  ''' positive. If any query fails, the routine exits with the counts gathered so far.
  ''' </summary>
  Private Sub TotalizaPAT()

    Dim rsPAT           As DAORecordset
    Dim rsContrato          As DAORecordset

    glfAte5SM = 0
    glfAcima5SM = 0

    If Not supCreateRecordset(glfSQLsalvo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clSnapshot, glbPlataforma, rsContrato) Then Exit Sub

    While Not rsContrato.EOF

      ' The total is reset for each contract, so the year-end pass and the fallback pass below
      ' accumulate into the same per-contract value.
      glfVlPAT = 0

      ' Reads tpCalculo 9 items for this contract dated December 1 of the base year (the
      ' #12/01/yyyy# literal is month/day/year). Only items mapped to topic 6 for that base year
      ' are included.
      If Not supCreateRecordset(String.Format("SELECT FichaFinanceira.cdVerba, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao, FichaFinanceira.TpCalculo, 
                              fichafinanceira.dtCompetencia, Verba.TpCategoria, RAISVerbaTopico.InOperacao, RAISVerbaTopico.nrMes 
                         FROM RAISVerbaTopico, FichaFinanceira, Verba 
                        WHERE RAISVerbaTopico.cdVerba  = FichaFinanceira.cdVerba 
                          AND (RAISVerbaTopico.cdVerba = Verba.cdVerba)
                          AND (
                                 (fichafinanceira.tpCalculo = 9)
                                 AND 
                                 (
                                   fichafinanceira.cdmatricula    = {0} 
                                   AND fichafinanceira.SqContrato = {1}
                                 ) 
                                 AND (RAISVerbaTopico.dtAnoBase     = {2}) 
                                 AND (RAISVerbaTopico.dtAnoBase     = Year(fichafinanceira.dtCompetencia))
                                 AND (fichafinanceira.dtCompetencia = #12/01/{3}#) 
                                 AND (RAISVerbaTopico.cdTopico      = 6)
                              ) 
                     ORDER BY fichafinanceira.dtCompetencia, fichafinanceira.tpCalculo, fichafinanceira.cdVerba ",
                                     rsContrato("NrMatricula").Value, rsContrato("sqContrato").Value, glfAnoBase, glfAnoBase), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clSnapshot, glbPlataforma, rsPAT) Then Exit Sub

      While Not rsPAT.EOF

        ' An nrMes of 0 applies the item whatever its month; any other value applies it only when
        ' it equals the competence month, and other rows are skipped. Within either case, "-"
        ' subtracts vlIntegral, and null or any other operator adds it.
        If rsPAT("nrMes").Value = 0 Then

          If IsNull(rsPAT("inOperacao").Value) Then
            glfVlPAT += rsPAT("vlIntegral").Value
          ElseIf rsPAT("inOperacao").Value = "-" Then
            glfVlPAT -= rsPAT("vlIntegral").Value
          Else
            glfVlPAT += rsPAT("vlIntegral").Value
          End If
        ElseIf rsPAT("nrMes").Value = Month(rsPAT("DtCompetencia").Value) Then

          If IsNull(rsPAT("inOperacao").Value) Then
            glfVlPAT += rsPAT("vlIntegral").Value
          ElseIf rsPAT("inOperacao").Value = "-" Then
            glfVlPAT -= rsPAT("vlIntegral").Value
          Else
            glfVlPAT += rsPAT("vlIntegral").Value
          End If

        End If

        rsPAT.MoveNext()

      End While

      rsPAT.Close()

      ' A fallback runs when the year-end total is zero or negative and the contract's termination
      ' date falls in the base year. It then sums tpCalculo 1 items between glfDtInicio and
      ' glfDtFim, using the same month and operator rules.
      If glfVlPAT <= 0 Then

        If Not IsNull(rsContrato("DtDMDesligamento").Value) Then

          If VB6Methods.Format6(rsContrato("DtDMDesligamento").Value, "yyyy", 0, 0) = glfAnoBase Then

            If Not supCreateRecordset(String.Format("SELECT FichaFinanceira.cdVerba, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao, FichaFinanceira.TpCalculo, 
                                     fichafinanceira.dtCompetencia, Verba.TpCategoria, RAISVerbaTopico.InOperacao, RAISVerbaTopico.nrMes 
                                FROM RAISVerbaTopico, FichaFinanceira, Verba
                               WHERE RAISVerbaTopico.cdVerba  = FichaFinanceira.cdVerba 
                                 AND (RAISVerbaTopico.cdVerba = Verba.cdVerba)
                                 AND (
                                        (FichaFinanceira.tpCalculo = 1)
                                        AND 
                                        (
                                           fichafinanceira.cdmatricula    = {0} 
                                           AND fichafinanceira.SqContrato = {1}
                                        ) 
                                        AND (RAISVerbaTopico.dtAnoBase = {2})
                                        AND (RAISVerbaTopico.dtAnoBase = YEAR(fichafinanceira.dtCompetencia))
                                        AND (
                                               fichafinanceira.dtCompetencia BETWEEN #{3}# 
                                                                                 AND #{4}#
                                            ) 
                                        AND (RAISVerbaTopico.cdTopico = 6)
                                     ) 
                            ORDER BY fichafinanceira.dtCompetencia, fichafinanceira.tpCalculo, fichafinanceira.cdVerba ",
                                                         rsContrato("NrMatricula").Value, rsContrato("sqContrato").Value, glfAnoBase, VB6Methods.Format6(glfDtInicio, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtFim, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clSnapshot, glbPlataforma, rsPAT) Then Exit Sub

            While Not rsPAT.EOF

              If rsPAT("nrMes").Value = 0 Then

                If IsNull(rsPAT("inOperacao").Value) Then
                  glfVlPAT += rsPAT("vlIntegral").Value
                ElseIf rsPAT("inOperacao").Value = "-" Then
                  glfVlPAT -= rsPAT("vlIntegral").Value
                Else
                  glfVlPAT += rsPAT("vlIntegral").Value
                End If
              ElseIf rsPAT("nrMes").Value = Month(rsPAT("DtCompetencia").Value) Then

                If IsNull(rsPAT("inOperacao").Value) Then
                  glfVlPAT += rsPAT("vlIntegral").Value
                ElseIf rsPAT("inOperacao").Value = "-" Then
                  glfVlPAT -= rsPAT("vlIntegral").Value
                Else
                  glfVlPAT += rsPAT("vlIntegral").Value
                End If

              End If

              rsPAT.MoveNext()

            End While

            rsPAT.Close()

          End If

        End If

      End If

      If glfVlPAT > 0 Then

        ' The comparison is strict, so a total exactly equal to five times glfVlSM counts as
        ' up-to-five. For example, with glfVlSM 1000, 5000 goes to glfAte5SM and 5000.01 to
        ' glfAcima5SM.
        If glfVlPAT > (glfVlSM * 5) Then
          glfAcima5SM += 1
        Else
          glfAte5SM += 1
        End If

      End If

      rsContrato.MoveNext()

    End While

  End Sub

  ''' <summary>
  ''' The checkbox is disabled and cleared first. It is only enabled and checked if some active
  ''' branch's key differs from the first row's reference key.
  ''' </summary>
  Private Sub TotalizaPorFilial()

    Dim rs          As DAORecordset

    ' Branches are kept if they have no deactivation date or were deactivated on or after January
    ' 1 of the base year.
    If Not supCreateRecordset(String.Format("SELECT Empresa.nrInscricao AS nrinscricaoEmpresa, tpInscricao, filial.* 
                        FROM empresa, filial 
                        WHERE DT_DESATIVACAO IS NULL OR DT_DESATIVACAO >= #01/01/{0}# 
                        ORDER BY Empresa.nrInscricao, filial.nrInscricao",
                                 glfAnoBase), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clSnapshot, glbPlataforma, rs) Then Exit Sub

    chkTotaliza.Enabled = False
    chkTotaliza.Value = 0
    glfNrIncricaoAnt = 0

    While Not rs.EOF

      ' The key is the first 8 digits of the company number, padded to 14, followed by the first 6
      ' characters of the branch number, padded to 6. For example, 12345678000190 with branch
      ' "000299" gives "12345678000299".
      glfNrIncricao = Mid(VB6Methods.Format6(rs("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid((rs("nrInscricao").Value), 1, 6), "000000", 0, 0)

      ' The reference is set from the first row only. When tpInscricao is 2, it is the whole
      ' company number instead of the composed key.
      If glfNrIncricaoAnt = 0 Then
        If rs("tpInscricao").Value = 2 Then
          glfNrIncricaoAnt = rs("NrInscricaoEmpresa").Value
        Else
          glfNrIncricaoAnt = Mid(VB6Methods.Format6(rs("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid((rs("nrInscricao").Value), 1, 6), "000000", 0, 0)
        End If
      End If

      If glfNrIncricaoAnt <> glfNrIncricao Then
        chkTotaliza.Enabled = True
        chkTotaliza.Value = 1
      End If

      rs.MoveNext()

    End While

    rs.Close()

  End Sub

  Private Sub TrocaDisco()

    supSMsgBox("Coloque o disco " & Trim(glfNroDisco) & " no drive.", 48)

    On Error Resume Next

    ' The file at the current path is deleted, and errors such as a missing file are ignored.
    ' DiscoTrocado then tells the caller that the disk switch happened.
    Kill(txtNMArquivo.Text)

    DiscoTrocado = True

  End Sub

  Public Sub txtnmArquivo_Enter()

    Try


      ' A name the user has already typed is left untouched.
      If Trim(txtNMArquivo.Text) <> "" Then Exit Sub

      ' Builds a path of the form database folder, company code padded to 4 digits, then
      ' glfTxtNomeArq. For example, "C:\Dados" with company 7 gives "C:\Dados\0007\name", adding a
      ' separator only when the folder lacks a trailing backslash.
      If Right(glbPathDatabase, 1) = "\" Then
        txtNMArquivo.Text = glbPathDatabase & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(glfTxtNomeArq)
      Else
        txtNMArquivo.Text = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(glfTxtNomeArq)
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Public Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short)
    Try

      Select Case KeyAscii
        ' Accepted keys are backspace, tab, ".", digits, ":", letters and "\". Setting KeyAscii to
        ' 0 discards every other key, including spaces, hyphens and underscores.
        Case 8, 9, 46, 48 To 57, 58, 65 To 90, 92, 97 To 122

        Case Else
          KeyAscii = 0
      End Select

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub
  Public Sub txtNMArquivo_Leave()
    Try

      ' Leaving toward chkinEncerramento skips validation and extension handling.
      If Form.ActiveControl6 Is chkinEncerramento Then Exit Sub

      If supValidaCampo(txtNMArquivo) = False Then Exit Sub

      If supCampoPreenchido(txtNMArquivo) = False Then Exit Sub

      ' Everything from the first "." onward is replaced by ".txt" unless it already reads ".txt",
      ' and a name without a dot gets ".txt" appended. For example, "C:\out\file.dat" becomes
      ' "C:\out\file.txt".
      If InStr(txtNMArquivo.Text, ".") <> 0 Then
        If Mid(txtNMArquivo.Text, InStr(txtNMArquivo.Text, "."), VB6Methods.Len6(txtNMArquivo.Text)) <> ".txt" Then
          txtNMArquivo.Text = Left(txtNMArquivo.Text, InStr(txtNMArquivo.Text, ".") - 1) & ".txt"
        End If
      Else
        txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

End Class
