' Collects the user's LRF table-listing choices into shared global variables before printing and
' then closes the form. Form_Load reads glbOpcaoTabelasLRFTipo to decide which controls appear.
' Type 6 shows the health checkboxes, type 7 the education checkboxes and type 5 adds the table
' combo. The other types use the option group with an optional entity code. sbbButtonBar_Imprime
' turns the visible choices into glbOpcaoTabelasLRF, glbOpcaoTabelasLRFEntidade,
' glbOpcaoTabelasLRFSelecao and the Saude/Educacao arrays, sets glbRetornoImpressaoModal and
' closes the form. sbbButtonBar_Limpa restores the defaults for the same type, so the type must
' already be set when the form loads.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class clrOpcoesTabelasLRF
Inherits SULibrary.SUControlador

   ''' <summary>
   ''' Used only by mskcdEntidade_Leave to fetch an entity name, and is opened and closed within
   ''' that one call.
   ''' </summary>
   Private snpEntidade As VBLibrary.DAORecordset
   ''' <summary>
   ''' Shared loop counter for the checkbox loops; each loop reassigns it, so no value carries
   ''' between methods.
   ''' </summary>
   Private locContador As Short

   Public WithEvents cmbTabela As SUControls.ISUComboBox
   Public WithEvents optListar_003 As SUControls.ISUOptionButton
   Public WithEvents optListar_000 As SUControls.ISUOptionButton
   Public WithEvents optListar_001 As SUControls.ISUOptionButton
   Public WithEvents optListar_002 As SUControls.ISUOptionButton
   Public WithEvents mskcdEntidade As SUControls.ISUMask
   Public WithEvents Frame3D3 As SUControls.ISUFrame
   Public WithEvents FrameSelecao As SUControls.ISUFrame
   Public WithEvents frameEducacao2009 As SUControls.ISUFrame
   Public WithEvents chkListarEducacao2009_005 As SUControls.ISUCheckBox
   Public WithEvents frameSaude2009 As SUControls.ISUFrame
   Public WithEvents chkListar2009_002 As SUControls.ISUCheckBox
   Public WithEvents chkListar2009_003 As SUControls.ISUCheckBox
   Public WithEvents chkListar2009_004 As SUControls.ISUCheckBox
   Public WithEvents chkListar2009_001 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_001 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_002 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_003 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_004 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_006 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_007 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_008 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_009 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_010 As SUControls.ISUCheckBox
   Public WithEvents chkListarEducacao2009_011 As SUControls.ISUCheckBox
   Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

   ''' <summary>
   ''' sbbButtonBar_Imprime copies the same index again, so the global is right even if the combo
   ''' never loses focus.
   ''' </summary>
   Public Sub cmbTabela_Leave()
      glbOpcaoTabelasLRFSelecao = cmbTabela.ListIndex
   End Sub

   Public Sub Form_Load()
      ' Starts at 0 so the caller's glbContextIDFuncao is saved. The global is swapped only while
      ' help IDs are assigned to the controls, then restored so the caller's context is unchanged.
      Dim ContextIDParametros As Object = 0

      'VERIFICA SE PARAMETROS EXERCICIO E CONVENIO FORAM PASSADOS PELO FORM CHAMADOR'''
      If ContextIDParametros = 0 Then ContextIDParametros = glbContextIDFuncao
      glbContextIDFuncao = 3984
      Call subPoeHelpContexIdObjetos(Me.Form)
      glbContextIDFuncao = ContextIDParametros

      Call supAtribuiPermissaoBotoes(Me.Form)

      Call supCentralizaForm(Me.Form)

      ' Option-group layout per type. Positions and sizes apply only when supAmbienteDesktop is
      ' true; visibility applies everywhere. Type 2 keeps only the entity option, moved to the top
      ' row with a shorter frame.
      If glbOpcaoTabelasLRFTipo = 2 Then
         optListar_000.Visible = False
         optListar_001.Visible = False
         optListar_002.Visible = False
         optListar_003.Visible = True
         If supAmbienteDesktop() Then
            optListar_003.HelpContextID = 39844 'Selecionar Entidade.
            optListar_003.Top = 450
            mskcdEntidade.Top = 450
            mskcdEntidade.Top = 450
            Frame3D3.Height = 850
         End If

      ElseIf (glbOpcaoTabelasLRFTipo = 3) Or (glbOpcaoTabelasLRFTipo = 5) Then
         If supAmbienteDesktop() Then
            optListar_000.HelpContextID = 39845 'Todas.
            optListar_002.HelpContextID = 39845 'Todas.
            optListar_003.HelpContextID = 39845 'Todas.
         End If
         optListar_000.Visible = True
         optListar_001.Visible = False
         optListar_002.Visible = True
         optListar_003.Visible = True
         If supAmbienteDesktop() Then
            optListar_003.Top = 1050
            optListar_002.Top = optListar_000.Top + (((optListar_003.Top - optListar_000.Top) / 2))
            mskcdEntidade.Top = 1050
            mskcdEntidade.Top = 1050
            Frame3D3.Height = 1450
         End If

      ElseIf glbOpcaoTabelasLRFTipo = 4 Then
         optListar_000.Visible = True
         optListar_001.Visible = False
         optListar_002.Visible = False
         optListar_003.Visible = False
         If supAmbienteDesktop() Then
            optListar_000.HelpContextID = 39847 'Listar por Entidade.
            Frame3D3.Height = 700
         End If

      ElseIf glbOpcaoTabelasLRFTipo < 6 Then
         If supAmbienteDesktop() Then
            optListar_000.HelpContextID = 39846 'Todos os Órgãos.
            optListar_001.HelpContextID = 39846 'Todos os Órgãos.
            optListar_002.HelpContextID = 39846 'Todos os Órgãos.
            optListar_003.HelpContextID = 39846 'Todos os Órgãos.
         End If
      End If

      ' All frames start hidden, and the chain below shows only what the current type needs.
      Frame3D3.Visible = False
      FrameSelecao.Visible = False
      frameEducacao2009.Visible = False

      If glbOpcaoTabelasLRFTipo = 7 Then
        Me.Form.Text = "Impressão das Tabelas de Gastos com Educação"

        frameEducacao2009.Visible = True
        If supAmbienteDesktop() Then
            Me.frameEducacao2009.Left = 120
            Me.frameEducacao2009.Top = 600
        End If
        locContador = 0
        ' From exercise 2021 only the caption of the fifth education box changes; its array slot,
        ' element 4, keeps the same position.
        If glbExercicio >= 2021 Then
            chkListarEducacao2009_005.Text = "Despesas Custeadas pelo Superávit FUNDEB"
        End If
        ' Clears education flags 0 to 10 so choices from an earlier run are not seen before
        ' Imprime fills them.
        For locContador = 1 To 11
         glbOpcaoTabelasLRFEducacao(locContador - 1) = 0
        Next
        If supAmbienteDesktop() Then
           Me.Form.Height = 3250
        End If
      ElseIf glbOpcaoTabelasLRFTipo = 6 Then
        frameSaude2009.Visible = True
        If supAmbienteDesktop() Then
            Me.frameSaude2009.Left = 120
            Me.frameSaude2009.Top = 600
        End If
        locContador = 0
        ' Clears health flags 0 to 3 for the same reason.
        For locContador = 1 To 4
           glbOpcaoTabelasLRFSaude(locContador - 1) = 0
        Next
        ' INÍCIO-RETIRADA DE OPÇÕES DESCONTINUADAS, PENDENTE DE ATUALIZAÇÃO DAS IMPRESSÕES
        ' ID 6438723 (07/03/2023)
        chkListar2009_002.Visible = False
        ' Hidden boxes are still read by Imprime's all-unchecked test and array fill, using
        ' whatever Value they hold.
        chkListar2009_003.Visible = False
        chkListar2009_004.Visible = False
        If supAmbienteDesktop() Then
           Me.Form.Height = 3000
        End If
      ElseIf glbOpcaoTabelasLRFTipo = 5 Then
        ' Type 5 starts at 99. Imprime overwrites it only when one of options 000, 002 or 003 is
        ' selected, and Limpa never resets it for this type.
        glbOpcaoTabelasLRF = 99
        Frame3D3.Visible = True
        FrameSelecao.Visible = True
        ' Item order must match ListIndex, which becomes glbOpcaoTabelasLRFSelecao: 0 all, 1
        ' revenue, 2 expense, 3 deductions.
        cmbTabela.AddItem("0-Todas", -1)
        cmbTabela.AddItem("1-Receita", -1)
        cmbTabela.AddItem("2-Despesa", -1)
        'CP7013 - Adaptação para incluir relatório das despesas com pessoal a 95%
        If Val(Year(glbDtMovimento)) < 2002 Or
            (glbUFPrefeitura = "SP" And
            Right(mdiPrincipal.Caption, 3) = "SP]") Then
           ' The deductions item appears when the movement date's year is before 2002. It also
           ' appears when the UF is SP and the main window caption ends in "SP]", for example
           ' "...[SP]".
           cmbTabela.AddItem("3-Receita(Deduções)", -1)
        End If
        If supAmbienteDesktop() Then
           Me.Form.Height = 3650
        End If
      Else
        ' Types other than 5, 6 and 7 show only the option frame.
        Frame3D3.Visible = True
        If supAmbienteDesktop() Then
           Me.Form.Height = 2800
        End If
      End If

      Call supTornaLabelTransparente(Me.Form)

      End Sub

      Public Sub Form_Paint()

      ' The tag is a one-shot request. It is cleared before supLimpaForm so later paints do not
      ' clear the form again.
      If Me.Form.Tag = "#LIMPAR#" Then
         Me.Form.Tag = ""
         Call supLimpaForm(Me.Form)
         If supAmbienteDesktop() Then
            Me.Form.KeyPreview = True
         End If
      End If
      End Sub

      Public Sub mskcdEntidade_ButtonClick()

      ' The lookup returns its choice in glbItemSelect, and an empty value means nothing was
      ' picked.
      Call funConsultaTabela("EntidadeLRF", True)
      If glbItemSelect <> "" Then
         mskcdEntidade.Text = CStr(glbItemSelect)
         ' The global is reset to Null so a later lookup does not reuse this selection. The TAB
         ' then moves focus on, which triggers the Leave validation.
         glbItemSelect = VBLibrary.VB6VariantMethods.Null6
         Call supSendKeys("{TAB}", False)
      End If
      End Sub

      Public Sub mskcdEntidade_Leave()

      ' When supValidaCampo fails, the description is left as it was.
      If Not supValidaCampo(mskcdEntidade) Then Exit Sub

      ' Val returns 0 for "0" and for non-numeric text; both mean all entities and run no query.
      If Val(mskcdEntidade.Text) <> 0 Then
         ' The numeric result of Val is concatenated, so only digits reach the SQL text.
         glbSQL = "SELECT * FROM EntidadeLRF WHERE cdEntidade = " & Val(mskcdEntidade.Text)
         If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.tpSULongo_Leitura, glbPlataforma, snpEntidade) Then Exit Sub
         ' An unknown code shows a message, closes the recordset and sends focus back to the
         ' field.
         If snpEntidade.EOF Then
            supSMsgBox("Entidade não cadastrada.", vbInformation)
            snpEntidade.Close()
            supVoltaCampo(mskcdEntidade)
            Exit Sub
         Else
            mskcdEntidade.Description = snpEntidade("nmEntidade").Value
         End If
         snpEntidade.Close()
      Else
            mskcdEntidade.Description = "Todas Entidades"
      End If

      End Sub

      ''' <summary>
      ''' The Index argument is not read; only the state of the entity option (003) decides whether
      ''' the code field is shown.
      ''' </summary>
      Private Sub optListar_Click(ByRef Index As Short)

         If optListar_003.Value = True Then
            mskcdEntidade.Visible = True
            mskcdEntidade.Enabled = True
            mskcdEntidade.Text = "0"
            mskcdEntidade.Description = "Todas Entidades"
         Else
            mskcdEntidade.Visible = False
            mskcdEntidade.Enabled = False
            mskcdEntidade.Clear()
            mskcdEntidade.Description = ""
         End If

      End Sub

      Private Sub optListar_Leave(ByRef Index As Short)

         If optListar_003.Value = True Then
            mskcdEntidade.Visible = True
            mskcdEntidade.Enabled = True
            mskcdEntidade.Text = "0"
            mskcdEntidade.Description = "Todas Entidades"
         Else
            mskcdEntidade.Visible = False
            mskcdEntidade.Enabled = False
            mskcdEntidade.Clear()
            mskcdEntidade.Description = ""
         End If

      End Sub
      ''' <summary>
      ''' Maps 1 to 4 onto the health checkboxes; any other value leaves the result as Nothing.
      ''' </summary>
      Private Function ObterChkListar2009(ByVal parInd As Integer) As SUControls.SUCheckBox
         Select parInd
            Case 1 : ObterChkListar2009 = chkListar2009_001
            Case 2 : ObterChkListar2009 = chkListar2009_002
            Case 3 : ObterChkListar2009 = chkListar2009_003
            Case 4 : ObterChkListar2009 = chkListar2009_004
         End Select
      End Function
      ''' <summary>
      ''' Maps 1 to 11 onto the education checkboxes; any other value leaves the result as Nothing.
      ''' </summary>
      Private Function ObterchkListarEducacao2009(ByVal parInd As Integer) As SUControls.SUCheckBox
         Select parInd
            Case 1 : ObterchkListarEducacao2009 = chkListarEducacao2009_001
            Case 2 : ObterchkListarEducacao2009 = chkListarEducacao2009_002
            Case 3 : ObterchkListarEducacao2009 = chkListarEducacao2009_003
            Case 4 : ObterchkListarEducacao2009 = chkListarEducacao2009_004
            Case 5 : ObterchkListarEducacao2009 = chkListarEducacao2009_005
            Case 6 : ObterchkListarEducacao2009 = chkListarEducacao2009_006
            Case 7 : ObterchkListarEducacao2009 = chkListarEducacao2009_007
            Case 8 : ObterchkListarEducacao2009 = chkListarEducacao2009_008
            Case 9 : ObterchkListarEducacao2009 = chkListarEducacao2009_009
            Case 10 : ObterchkListarEducacao2009 = chkListarEducacao2009_010
            Case 11 : ObterchkListarEducacao2009 = chkListarEducacao2009_011
         End Select
      End Function

      Public Sub sbbButtonBar_Imprime()
         glbOpcaoTabelasLRFSelecao = cmbTabela.ListIndex
         If glbOpcaoTabelasLRFTipo = 7 Then
            ' At least one of the eleven boxes must be checked before printing.
            If chkListarEducacao2009_001.Value = 0 AndAlso
            chkListarEducacao2009_002.Value = 0 AndAlso
            chkListarEducacao2009_003.Value = 0 AndAlso
            chkListarEducacao2009_004.Value = 0 AndAlso
            chkListarEducacao2009_005.Value = 0 AndAlso
            chkListarEducacao2009_006.Value = 0 AndAlso
            chkListarEducacao2009_007.Value = 0 AndAlso
            chkListarEducacao2009_008.Value = 0 AndAlso
            chkListarEducacao2009_009.Value = 0 AndAlso
            chkListarEducacao2009_010.Value = 0 AndAlso
            chkListarEducacao2009_011.Value = 0 Then
               supSMsgBox("Selecione pelo menos uma opção para listar.", vbInformation)
               supVoltaCampo(chkListarEducacao2009_001)
               Exit Sub
            Else
               locContador = 0
               For locContador = 1 To 11
                  ' Each element receives the result of comparing Value with 1, so checked means
                  ' True. Box n goes to element n-1; for example, box 5 lands in element 4.
                  glbOpcaoTabelasLRFEducacao(locContador - 1) = ObterchkListarEducacao2009(locContador).Value = 1
               Next
            End If
         ElseIf glbOpcaoTabelasLRFTipo = 6 Then
            ' And evaluates all four tests, but the outcome equals a short-circuit check that
            ' every box is unchecked.
            If chkListar2009_001.Value = 0 And
                chkListar2009_002.Value = 0 And
                chkListar2009_003.Value = 0 And
              chkListar2009_004.Value = 0 Then
               supSMsgBox("Selecione pelo menos uma opção para listar.", vbInformation)
               supVoltaCampo(chkListar2009_001)
               Exit Sub
            Else
               locContador = 0
               For locContador = 1 To 4
                  glbOpcaoTabelasLRFSaude(locContador - 1) = ObterChkListar2009(locContador).Value = 1
               Next
            End If
         Else
            ' The entity is reset so only the entity option (003) carries a code forward.
            glbOpcaoTabelasLRFEntidade = 0

            If glbOpcaoTabelasLRFTipo = 2 Then
               ' Type 2 shows only the entity option, so its code is always 4.
               glbOpcaoTabelasLRF = 4
               glbOpcaoTabelasLRFEntidade = Val(mskcdEntidade.Text)
            ElseIf (glbOpcaoTabelasLRFTipo = 3) Or (glbOpcaoTabelasLRFTipo = 5) Then
               ' Options 000, 002 and 003 map to codes 1, 3 and 4. Option 001 is hidden here, so
               ' code 2 cannot occur. With no option selected, the previous value remains, which
               ' is 99 for type 5.
               If optListar_000.Value = True Then
                  glbOpcaoTabelasLRF = 1
               ElseIf optListar_002.Value = True Then
                  glbOpcaoTabelasLRF = 3
               ElseIf optListar_003.Value = True Then
                  glbOpcaoTabelasLRF = 4
                  glbOpcaoTabelasLRFEntidade = Val(mskcdEntidade.Text)
               End If
            Else
               ' For the other types the code is the option index plus one, and only 4 carries an
               ' entity.
               If optListar_000.Value Then
                  glbOpcaoTabelasLRF = 1
               ElseIf optListar_001.Value Then
                  glbOpcaoTabelasLRF = 2
               ElseIf optListar_002.Value Then
                  glbOpcaoTabelasLRF = 3
               ElseIf optListar_003.Value Then
                  glbOpcaoTabelasLRF = 4
                  glbOpcaoTabelasLRFEntidade = Val(mskcdEntidade.Text)
               End If
            End If
         End If
         ' The flag tells the caller that printing was confirmed. Disabling the button stops a
         ' second click before the form closes.
         glbRetornoImpressaoModal = True
         sbbButtonBar.Buttons.Item("Imprime").Enabled = False
         Call supFechaForm(Me.Form)

      End Sub

      Public Sub sbbButtonBar_Limpa()

         ' Rebuilds the same layout Form_Load set for type 7 and unchecks every box along with its
         ' array slot.
         If glbOpcaoTabelasLRFTipo = 7 Then
            Frame3D3.Visible = False
            FrameSelecao.Visible = False
            If supAmbienteDesktop() Then
               Me.Form.Height = 3250
            End If

            frameEducacao2009.Visible = True
            If supAmbienteDesktop() Then
               Me.frameEducacao2009.Left = 120
               Me.frameEducacao2009.Top = 600
            End If
         locContador = 0
            For locContador = 1 To 11
               glbOpcaoTabelasLRFEducacao(locContador - 1) = 0
               ObterchkListarEducacao2009(locContador).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            Next
            Call supVoltaCampo(chkListarEducacao2009_001)
         ElseIf glbOpcaoTabelasLRFTipo = 6 Then
            Frame3D3.Visible = False
            FrameSelecao.Visible = False

            frameSaude2009.Visible = True
            If supAmbienteDesktop() Then
               Me.frameSaude2009.Left = 120
               Me.frameSaude2009.Top = 600
            End If
            locContador = 0
            For locContador = 1 To 4
            glbOpcaoTabelasLRFSaude(locContador - 1) = 0
            ObterChkListar2009(locContador).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            Next
            Call supVoltaCampo(chkListar2009_001)
            If supAmbienteDesktop() Then
               Me.Form.Height = 3000
            End If
         Else
            ' Option 000 is selected again. Its Click handler may hide the entity field, which is
            ' then reset to "0" below.
            optListar_000.Value = True

            ' Types 5 and above keep their current glbOpcaoTabelasLRF.
            If glbOpcaoTabelasLRFTipo < 5 Then glbOpcaoTabelasLRF = 0

            ' Reads the mask before it is set back to "0", so the global holds the code typed
            ' before clearing.
            glbOpcaoTabelasLRFEntidade = Val(mskcdEntidade.Text)
            'CP 4583 - 04/06/2015 - Listar Relatório do TC.
            glbOpcaoTabelasLRFSelecao = 0
            If glbOpcaoTabelasLRFTipo = 5 Then
               cmbTabela.ListIndex = 0
            End If

            sbbButtonBar.Buttons.Item("Imprime").Enabled = True

            mskcdEntidade.Enabled = False
            mskcdEntidade.Text = "0"
            mskcdEntidade.Description = "Todas Entidades"

            ' Type 2 has only the entity option visible, so focus goes there.
            If glbOpcaoTabelasLRFTipo = 2 Then
               Call supVoltaCampo(optListar_003)
            Else
               Call supVoltaCampo(optListar_000)
            End If
         End If

      End Sub

      ''' <summary>
      ''' Each option's click and leave handlers pass their position to optListarGroup; only
      ''' position 3 opens the entity field.
      ''' </summary>
      Public Sub optListar_000_click()
         optListarGroup(0)
      End Sub
      Public Sub optListar_001_click()
         optListarGroup(1)
      End Sub
      Public Sub optListar_002_click()
         optListarGroup(2)
      End Sub
      Public Sub optListar_003_click()
         optListarGroup(3)
      End Sub

      Public Sub optListar_000_leave()
         optListarGroup(0)
      End Sub
      Public Sub optListar_001_leave()
         optListarGroup(1)
      End Sub
      Public Sub optListar_002_leave()
         optListarGroup(2)
      End Sub
      Public Sub optListar_003_leave()
         optListarGroup(3)
      End Sub

      ''' <summary>
      ''' The entity option (index 3) shows the code field defaulting to "0" (all entities). Other
      ''' options hide it and set its text to an empty string.
      ''' </summary>
      Private Sub optListarGroup(index As Short)

         If index = 3 Then
            mskcdEntidade.Visible = True
            mskcdEntidade.Enabled = True
            mskcdEntidade.Text = "0"
            mskcdEntidade.Description = "Todas Entidades"
         Else
            mskcdEntidade.Visible = False
            mskcdEntidade.Enabled = False
            mskcdEntidade.Text = ""
            mskcdEntidade.Description = ""
         End If

      End Sub

''' <summary>
''' The form wrapper is handed to SUControlador, which provides the Me.Form used throughout.
''' </summary>
Public Sub New(ByVal parForm As SUControls.ISUForm)
   MyBase.New(parForm)
End Sub
End Class
