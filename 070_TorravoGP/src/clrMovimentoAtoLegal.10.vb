' Handles actions on a legal-act movement form: saving an observation into the main grid, opening
' employee selection and copying back its date range, deleting the current row from four in-memory
' grids, deleting every loaded record in one transaction with an audit log per record, flagging
' cancellation on Escape, and turning a numeric mask into a zero-filled pattern. Each grid
' deletion follows the same pattern. The rows after the current one move up one slot in the grid's
' backing array, and the array shrinks by one. If no rows remain, a fresh row is added; otherwise
' the grid is resized and redrawn. Grid rows map to array indexes from 1, so row index 0 means no
' row to act on.
Imports SULibrary
Imports SULibrary.SUConstantes.modConstantes
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN

Partial Public Class clrMovimentoAtoLegal : Inherits SULibrary.SUControlador

   ' Descrização: Confirma o texto digitado e exibe no grid principal.
   Public Sub cmdOkObs_Click()
      Try
         ' Column 25 of the movement array stores the observation for the current grid row. After
         ' saving it, the frame is hidden and the save and delete buttons are re-enabled according
         ' to the form's permissions.
         glfMovimento(25, trgMovimento.RowIndex) = txtObservacao.Text
         fraObservacao.Visible = False
         sbbButtonBar.Buttons("Grava").Enabled = SULibrary.supPermiteGravacao(Me.Form, False, False)
         sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.supPermiteExclusao(Me.Form, False, False)
         trgMovimento.Refresh(0)
         SendKeys("{TAB}", False) 'Dispara o evento SelChange
      Catch e As Exception
         supTrataErro(Err, vbNullString)
      End Try
   End Sub

   ' Descrição: Apresentar janela de selação de funcionário.
   Private Sub cmdSeleciona_Click()
      Try
         ' The six options are set before Show, and the dates are read from the same object right
         ' after Show returns. The selection window is therefore expected to leave dtDe and dtAte
         ' filled in.
         dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
         dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
         dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
         dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
         dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
         dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
         GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
         mskDataDe.Text = dadosSelecaoFuncionario.dtDe
         mskDataAte.Text = dadosSelecaoFuncionario.dtAte
      Catch e As Exception
         supTrataErro(Err, vbNullString)
      End Try
   End Sub

   Private Sub excluilinha()
      Dim p As Int16
      Dim NrUltimoMovimento As Int16

      ' From the row after the current one to the last, each row is copied one index down: columns
      ' 1 to 31 of the movement array plus both validity-date arrays. For example, with 4 rows and
      ' RowIndex 2, row 3 goes to 2 and row 4 goes to 3, then the last slot is dropped.
      If trgMovimento.RowIndex > 0 Then
         p = trgMovimento.RowIndex + 1
         NrUltimoMovimento = trgMovimento.Rows

         While p <= NrUltimoMovimento
            glfMovimento(1, p - 1) = glfMovimento(1, p)
            glfMovimento(2, p - 1) = glfMovimento(2, p)
            glfMovimento(3, p - 1) = glfMovimento(3, p)
            glfMovimento(4, p - 1) = glfMovimento(4, p)
            glfMovimento(5, p - 1) = glfMovimento(5, p)
            glfMovimento(6, p - 1) = glfMovimento(6, p)
            glfMovimento(7, p - 1) = glfMovimento(7, p)
            glfMovimento(8, p - 1) = glfMovimento(8, p)
            glfMovimento(9, p - 1) = glfMovimento(9, p)
            glfMovimento(10, p - 1) = glfMovimento(10, p)
            glfMovimento(11, p - 1) = glfMovimento(11, p)
            glfMovimento(12, p - 1) = glfMovimento(12, p)
            glfMovimento(13, p - 1) = glfMovimento(13, p)
            glfMovimento(14, p - 1) = glfMovimento(14, p)
            glfMovimento(15, p - 1) = glfMovimento(15, p)
            glfMovimento(16, p - 1) = glfMovimento(16, p)
            glfMovimento(17, p - 1) = glfMovimento(17, p)
            glfMovimento(18, p - 1) = glfMovimento(18, p)
            glfMovimento(19, p - 1) = glfMovimento(19, p)
            glfMovimento(20, p - 1) = glfMovimento(20, p)
            glfMovimento(21, p - 1) = glfMovimento(21, p)
            glfMovimento(22, p - 1) = glfMovimento(22, p)
            glfMovimento(23, p - 1) = glfMovimento(23, p)
            glfMovimento(24, p - 1) = glfMovimento(24, p)
            glfMovimento(25, p - 1) = glfMovimento(25, p)
            glfMovimento(26, p - 1) = glfMovimento(26, p)
            glfMovimento(27, p - 1) = glfMovimento(27, p)
            glfMovimento(28, p - 1) = glfMovimento(28, p)
            glfMovimento(29, p - 1) = glfMovimento(29, p)
            glfMovimento(30, p - 1) = glfMovimento(30, p)
            glfMovimento(31, p - 1) = glfMovimento(31, p)
            glfDtInicioValidade(p - 1) = glfDtInicioValidade(p)
            glfDtFimValidade(p - 1) = glfDtFimValidade(p)
            p = p + 1
         End While

         ' ReDim Preserve can only change the last dimension, which is why rows are the second
         ' index. If the upper bound falls to 0, only the unused slot 0 is left, so a new empty
         ' row is added and the grid is never left with no rows. For example, deleting the only
         ' row takes the bound from 1 to 0.
         ReDim Preserve glfMovimento(31, UBound6(glfMovimento, 2) - 1)
         If UBound6(glfMovimento, 2) = 0 Then
            IncluiNovaLinha()
         Else
            trgMovimento.Rows = UBound6(glfMovimento, 2)
            trgMovimento.Refresh(0)
         End If
      End If
   End Sub

   ' Descrição: Excluir a linha de ocorrências posicionada
   Private Sub ExcluiLinhaOcorrencia()
      Dim p As Int16

      ' Same shifting as the main grid, with two fields per entry. The loop bound re-reads
      ' trgOcorrencias.Rows on every pass.
      If trgOcorrencias.RowIndex > 0 Then
         p = trgOcorrencias.RowIndex + 1
         Do While p <= trgOcorrencias.Rows
            glfTipoEfetividade(p - 1).campo1 = glfTipoEfetividade(p).campo1
            glfTipoEfetividade(p - 1).campo2 = glfTipoEfetividade(p).campo2
            p = p + 1
         Loop

         ReDim Preserve glfTipoEfetividade(UBound6(glfTipoEfetividade, 1) - 1)
         If UBound6(glfTipoEfetividade, 1) = 0 Then
            IncluiNovaLinhaOcorrencia()
         Else
            trgOcorrencias.Rows = UBound6(glfTipoEfetividade, 1)
            trgOcorrencias.Refresh(0)
         End If
      End If
   End Sub
   ' Descrição: Excluir a linha de Tipo de Documento posicionada
   Private Sub ExcluiLinhaTipoDocumento()
      Dim p As Int16

      ' Same shifting and shrinking as the occurrences grid, applied to the document-type array
      ' and grid.
      If trgDocumento.RowIndex > 0 Then
         p = trgDocumento.RowIndex + 1
         Do While p <= trgDocumento.Rows
            glfTipoDocumento(p - 1).campo1 = glfTipoDocumento(p).campo1
            glfTipoDocumento(p - 1).campo2 = glfTipoDocumento(p).campo2
            p = p + 1
         Loop

         ReDim Preserve glfTipoDocumento(UBound6(glfTipoDocumento, 1) - 1)
         If UBound6(glfTipoDocumento, 1) = 0 Then
            IncluiNovaLinhaTipoDocumento()
         Else
            trgDocumento.Rows = UBound6(glfTipoDocumento, 1)
            trgDocumento.Refresh(0)
         End If
      End If
   End Sub
   ' Descrição: Excluir a linha de Tipo de Movimento posicionada
   Private Sub ExcluiLinhaTipoMovimento()
      Dim p As Int16

      ' Same shifting and shrinking again, applied to the movement-type array and grid.
      If trgTipoMovimento.RowIndex > 0 Then
         p = trgTipoMovimento.RowIndex + 1
         Do While p <= trgTipoMovimento.Rows
            glfTipoMovimento(p - 1).campo1 = glfTipoMovimento(p).campo1
            glfTipoMovimento(p - 1).campo2 = glfTipoMovimento(p).campo2
            p = p + 1
         Loop

         ReDim Preserve glfTipoMovimento(UBound6(glfTipoMovimento, 1) - 1)
         If UBound6(glfTipoMovimento, 1) = 0 Then
            IncluiNovaLinhaTipoMovimento()
         Else
            trgTipoMovimento.Rows = UBound6(glfTipoMovimento, 1)
            trgTipoMovimento.Refresh(0)
         End If
      End If
   End Sub

   ' Descrição: Exclui os registro do movimento ato legal.
   Private Sub ExcluiSeleciona()
      ' Nothing happens when the grid is empty or the recordset is already at EOF.
      If trgDataControl.Rows = 0 Then Exit Sub
      If snpDataControl.EOF Then Exit Sub

      Try
         VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
         ' All deletes share one transaction. MoveFirst makes the loop cover every loaded record,
         ' whatever the current position. The key values are formatted straight into the SQL text.
         ' If one DELETE fails, everything deleted so far in this loop is rolled back and the form
         ' is left as it was.
         supBeginTrans()
         snpDataControl.MoveFirst()
         While Not snpDataControl.EOF
            If Not supCreateRecordset(String.Format("DELETE FROM MovimentoAtoLegal
                             WHERE (
                                      cdMatricula    = {0}
                                      And SqContrato = {1}
                                   ) AND cdTipoMovimentoAto = {2}
                               AND cdTipoEfetividade = {3}", snpDataControl("cdMatricula").Value,
                                  snpDataControl("Sqcontrato").Value,
                                  snpDataControl("cdTipoMovimentoAto").Value,
                                  snpDataControl("cdtipoEfetividade").Value), 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then
               ' Exit Sub inside Try still runs Finally, so the mouse pointer is reset on this
               ' path too.
               supRollback()
               Exit Sub
            End If
            ' The log text is built from the current record before MoveNext, giving one log entry
            ' per deleted record. The movement-type description is looked up from
            ' AtoTipoMovimento.
            glfDescricaoLog = "EXC MOVIMENTO ATO LEGAL - Matrícula:" & snpDataControl("cdMatricula").Value()
            glfDescricaoLog &= " ;Contrato:" & snpDataControl("Sqcontrato").Value()
            glfDescricaoLog &= " ;Tipo Movto Ato:" & snpDataControl("cdTipoMovimentoAto").Value() & " - " & _
                                       BuscaDescricao("AtoTipoMovimento", snpDataControl("cdTipoMovimentoAto").Value, "cdTipoMovimentoAto", "DsTipoMovimentoAto", "")
            glfDescricaoLog &= " ;Data Início:" & snpDataControl("dtInicioValidade").Value()
            glfDescricaoLog &= " ;Data Fim:" & snpDataControl("DtFinalValidade").Value()
            glfDescricaoLog &= " ;Ocorrências:" & snpDataControl("nrOcorrencia").Value()
            glfDescricaoLog &= " ;Tipo Docto Legal:" & snpDataControl("cdtipoEfetividade").Value()
            glfDescricaoLog &= " ;Ano Docto:" & snpDataControl("dtAnoDocumentoLegal").Value()
            glfDescricaoLog &= " ;Nr.Docto:" & snpDataControl("nrDocumentoLegal").Value()
            supLogAtualizacao(True, glfDescricaoLog)

            snpDataControl.MoveNext()
         End While

         ' The commit and the form reset happen only after every record has been deleted and
         ' logged.
         supCommitTrans()
         supLimpaForm(Me.Form)
      Catch e As Exception
         supTrataErro(Err, vbNullString)
      Finally
         VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
      End Try
   End Sub

   Public Sub Form_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)
      Try
         ' Escape sets the cancel flag only while the warning panel is visible or the form is kept
         ' open. Any other key, or Escape at other times, changes nothing.
         If KeyCode = vbKeyEscape AndAlso (pnlAviso.Visible Or glfMantemFormAberto) Then
            'Solicita o canelamento do processamento das regras de negócio para a inclussão ou alteração
            glfCancelaProcesso = True
         End If

      Catch e As Exception
         supTrataErro(Err, vbNullString)
      End Try
   End Sub

   Private Function TrocaMascara(ByVal parMascara) As String
      Dim p As Int16
      Dim dado As String

      dado = ""
      ' Reads up to 47 characters of the mask. Each '#' becomes '0', each '.' is kept, and the
      ' first other character ends the scan. For example, "##.###-#" gives "00.000". Past the end
      ' of the mask, Mid returns an empty string, which also falls into Case Else and stops the
      ' loop.
      For p = 1 To 47
         Select Case Mid(parMascara, p, 1)
            Case "#"
               dado = dado + "0"
            Case "."
               dado = dado + "."
            Case Else
               Exit For
         End Select
      Next p

      TrocaMascara = dado
   End Function
End Class
