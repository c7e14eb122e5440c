' Switches a form controller between two modes. The individual mode shows the person and contract
' fields with the trgMovimentoFuncao grid. The selection mode clears the form and shows filter
' fields, the trgMovimentoSeleciona grid and an enabled "Seleciona" toolbar button. Toolbar events
' are dispatched by name, and "Seleciona" runs the selection and then raises a flag. Clicks in the
' selection grid skip empty or "Sim" rows. On column 22, with two valid dates, the handler fills
' shared globals before opening a modal legal-act form.
Imports GP.DAO
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador


   ''' <summary>
   ''' Controls that are visible only in the individual mode and hidden by optValor_Click.
   ''' </summary>
   Public WithEvents txtNmFuncionario As SUControls.ISUMask
   Public WithEvents txtCdMatricula As SUControls.ISUMask
   Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
   Public WithEvents Label1_001 As SUControls.ISULabel
   Public WithEvents Label1_003 As SUControls.ISULabel
   Public WithEvents Label1_005 As SUControls.ISULabel
   Public WithEvents LblNaOrgao As SUControls.ISULabel
   Public WithEvents lbldsCargo As SUControls.ISULabel
   Public WithEvents lbldsFaixaSal As SUControls.ISULabel


   ''' <summary>
   ''' Enters the individual mode: turns off "Seleciona", hides the filter fields, unchecks and
   ''' disables chkGera, and shows trgMovimentoFuncao in place of the selection grid.
   ''' </summary>
   Public Sub optMatricula_Click()

      Try

         VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass 'Mostra o ponteiro do mouse do WINDOWS como um relógio de areia

         sbbButtonBar.Buttons("Seleciona").Enabled = False

         txtNmFuncionario.Visible = True
         txtCdMatricula.Visible = True
         CmdBotaoConsultaEspecifica.Visible = True
         mskSqContrato.Visible = True
         Label1_001.Visible = True
         Label1_003.Visible = True
         Label1_005.Visible = True
         LblNaOrgao.Visible = True
         lbldsCargo.Visible = True
         lbldsFaixaSal.Visible = True

         fraSelecao.Visible = False

         mskcdSit.Visible = False
         mskCargo.Visible = False
         cboPagamento.Visible = False
         lblTipoPagto.Visible = False
         mskMotivoSal.Visible = False
         mskLocal.Visible = False
         chkGera.Enabled = False
         fraGera.Visible = False
         chkGera.Value = 0

         trgMovimentoFuncao.Visible = True
         trgMovimentoSeleciona.Visible = False

         ' Resets the shared key so no earlier choice carries over; it stays numeric text because
         ' the column 22 path converts it with CDbl, so "0" becomes 0.
         glbCdMatricula = "0"
         glbSqContrato = 0

         VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

         If txtNmFuncionario.Enabled Then
            supVoltaCampo(txtNmFuncionario) ' Isso evita erro de firDatCampo quando o valor do combo é passado via variavél Global
         End If

      Catch ex As Exception
         supTrataErro(Err, vbNullString)
      End Try

   End Sub

   ''' <summary>
   ''' Enters the selection mode. The form is cleared first, so every field is empty before the
   ''' filters are shown and preset below.
   ''' </summary>
   Public Sub optValor_Click()

      Try

         Limpa_form() ' Tudo que estiver preenchido é limpado. Será  sua posição inicial

         VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass ' Mostra o ponteiro do mouse do WINDOWS como um relógio de areia

         sbbButtonBar.Buttons("Seleciona").Enabled = True
         ' Saving is disabled while in the selection mode; only "Seleciona" is offered.
         sbbButtonBar.Buttons("Grava").Enabled = False

         txtNmFuncionario.Visible = False
         txtCdMatricula.Visible = False
         CmdBotaoConsultaEspecifica.Visible = False
         mskSqContrato.Visible = False

         fraSelecao.Visible = True

         mskcdSit.Visible = True
         mskCargo.Visible = True
         mskMotivoSal.Visible = True
         Label1_001.Visible = False
         Label1_003.Visible = False
         Label1_005.Visible = False
         LblNaOrgao.Visible = False
         lbldsCargo.Visible = False
         lbldsFaixaSal.Visible = False

         cboPagamento.Visible = True
         lblTipoPagto.Visible = True
         mskLocal.Visible = True
         chkGera.Enabled = True
         fraGera.Visible = True
         chkGera.Value = 1

         ' Each filter starts at "0" instead of being left empty.
         mskcdSit.Text = "0"
         mskCargo.Text = "0"
         mskMotivoSal.Text = "0"
         mskLocal.Text = "0"

         trgMovimentoFuncao.Visible = False
         trgMovimentoSeleciona.Visible = True

         supVoltaCampo(mskcdSit)

         VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

      Catch ex As Exception
         supTrataErro(Err, vbNullString)
      End Try

   End Sub

   ''' <summary>
   ''' Handles toolbar buttons by name; any name other than "Seleciona" does nothing here. Errors
   ''' are shown as a critical message instead of going through supTrataErro.
   ''' </summary>
   Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

      Try

         Select Case parEvento

            Case "Seleciona"
               cmdSeleciona_Click()
               ' The flag is set only after cmdSeleciona_Click returns; if that call throws, the
               ' catch runs and the flag keeps its previous value.
               lofChamouSeleciona = True

         End Select

      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Sub

   ''' <summary>
   ''' Reacts to a cell click in the selection grid, using LocMovimentoSeq at the same row index as
   ''' the data behind the row.
   ''' </summary>
   Public Sub trgMovimentoSeleciona_Click()

      Dim oClrCadastraAtoLegal As clrCadastraAtoLegal

      Try

         ' A row whose campo1 is empty counts as blank, so the cursor goes back to column 1 and
         ' nothing else runs.
         If LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo1 = "" Then
            trgMovimentoSeleciona.ColumnIndex = 1
            Exit Sub
         End If

         ' Rows marked "Sim" in campo25 ignore clicks on columns 1 through 23. For example, a
         ' click on column 22 of such a row never opens the legal-act form.
         If Trim(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo25) = "Sim" Then
            Select Case trgMovimentoSeleciona.ColumnIndex
               Case 1 To 23
                  Exit Sub
            End Select
         End If

         Select Case trgMovimentoSeleciona.ColumnIndex

            Case 7
               trgMovimentoFuncao.ColumnIndex = 7

            Case 20
               ' Because empty rows already left above, only campo1 = "0" reaches this branch; it
               ' sends the cursor back to column 1.
               If LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo1 = "0" Or LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo1 = "" Then
                  trgMovimentoSeleciona.ColumnIndex = 1
               End If

            Case 21
               ' Same test as column 20, but here it is trgMovimentoFuncao's column that is set.
               If LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo1 = "0" Or LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo1 = "" Then
                  trgMovimentoFuncao.ColumnIndex = 1
               End If

            Case 22
               ' Both campo20 and campo21 must parse as dates, otherwise the cursor is held on
               ' column 22.
               If VB6Methods.IsDate6(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo20) And VB6Methods.IsDate6(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo21) Then

                  ' The text key is converted through Double before Integer, so "12" gives 12.
                  GlbCdMatriculaAtoL = CInt(CDbl(glbCdMatricula))
                  GlbSqContratoAtoL = glbSqContrato
                  GlbcdTipoMovimentoAto = 3
                  GlbcdTipoEfetividade = 0

                  glbItemSelect = "MC@ "

                  If VB6Methods.IsDate6(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo20) And VB6Methods.IsDate6(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo21) Then

                     glbDocumentoLegal.ChamaMovimento = 1
                     glbDocumentoLegal.InModulo = "MC"
                     glbFrmMovimentoLegalIndividual = True
                     glbNmModulo = "MOFU"

                     ' The modal controller is created first, then permissions are read into the
                     ' toolbar menu, and only then is the form opened.
                     oClrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                     supLePermissoesFuncao(sbbButtonBar.Menu)
                     supAbreFormModal(oClrCadastraAtoLegal, "", True)

                     ' A TAB keystroke is sent after the modal call so focus moves on from column
                     ' 22.
                     modRotinas.SendKeys("{TAB}", False)

                  End If

               Else
                  trgMovimentoSeleciona.ColumnIndex = 22
               End If

         End Select

      Catch ex As Exception
         supTrataErro(Err, vbNullString)
      End Try

   End Sub

End Class
