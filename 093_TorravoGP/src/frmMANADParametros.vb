' Maintains the link between the company's own codes and MANAD codes for one of three catalogues,
' chosen at load time from glbItemSelect. In mode "1", TipoCalculo is linked to ManardTipofolha
' through ManardCgTipofolha; in "2", VinculoEmpregaticio to ManardVinculo through ManardCgVinculo;
' in "3", TipoDocumentoLegal to ManardAtoNomeacao through ManardCgAtoNomeacao. Form_Load sets the
' mode and reaches Leitura, directly or through subAjustaChamadaTipo1. Leitura fills the grid's
' drop-down list with MANAD codes and builds locArray, holding each company code with its current
' mapping. The grid is virtual: Fetch reads cells from locArray, and CellValidate writes the
' user's choice back into it. Grava replaces the whole mapping table with the non-blank rows
' inside one transaction, and Exclui empties the table and rereads it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Friend Class frmMANADParametros
    Inherits frmBase

    Private LoccdMatricula As String
    Private locLen As Short
    ''' <summary>
    ''' Rows backing the grid. Slot 0 is a placeholder and grid row N reads slot N. campo1 holds the
    ''' company code, campo2 its description, and campo3 the mapped MANAD entry as
    ''' "NNN-description", or blank when unmapped.
    ''' </summary>
    Private locArray() As typQualquer
    ''' <summary>
    ''' Mode "1", "2" or "3", copied from glbItemSelect in Form_Load; every table name used by the
    ''' form is chosen by branching on it.
    ''' </summary>
    Private locChama As String

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

      On Error GoTo Trata_Erro

      ' Turns Grava off as soon as closing is requested; any error goes to the shared handler.
      sbbButtonBar.ButtonEnabled("Grava") = False

      Exit Sub

Trata_Erro:
      Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' After confirmation and an authorization check, deletes the current mode's mapping table in a
    ''' transaction, then clears the grid and rereads it so every company code shows a blank
    ''' mapping. Answering No only resets the mouse pointer.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

      On Error GoTo Trata_Erro

      If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Authorization is checked against the menu and the button that raised the event; on
        ' refusal nothing is deleted.
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
          Screen6.MousePointer = MousePointerConstants.vbDefault
          Exit Sub
        End If

        ' The DELETE has no WHERE clause, so the mode's whole mapping table is emptied, not only
        ' the rows listed in the grid.
        supBeginTrans()

        If locChama = "1" Then
          glbSQL = "DELETE from ManardCgTipoFolha"
        ElseIf locChama = "2" Then
          glbSQL = "DELETE from ManardCgVinculo"
        ElseIf locChama = "3" Then
          glbSQL = "DELETE from ManardCgAtoNomeacao"
        End If

        ' Se ocorrer erro voltar desfazendo
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDesconectado, glbPlataforma) Then
          Call supRollback()
          Exit Sub
        End If

        ' Transação OK 
        Call supCommitTrans()

        trgVinculo.Clear()

        ' Rereading in editable mode also re-applies the Exclui and Grava permissions.
        Leitura(True)

      End If

      Screen6.MousePointer = MousePointerConstants.vbDefault

      Exit Sub

Trata_Erro:
      ' supVerificaErro decides: 1 retries the failing statement with Resume, 2 clears the form
      ' through supLimpaForm, and any other result just leaves the sub.
      Select Case supVerificaErro(Err)
        Case 1
          Resume
        Case 2
          Call supLimpaForm(Me)
      End Select

    End Sub

    ''' <summary>
    ''' Rewrites the mapping table from scratch. It deletes every row for the current mode, inserts
    ''' one row per grid line that has a mapping, and commits only after every insert has returned.
    ''' Grid lines left blank therefore end with no row in the table.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

      Dim Contador As Short

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      On Error GoTo Trata_Erro

      If supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) = False Then
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If

      supBeginTrans()

      If locChama = "1" Then
        glbSQL = "DELETE from ManardCgTipofolha"
      ElseIf locChama = "2" Then
        glbSQL = "DELETE from ManardCgVinculo"
      ElseIf locChama = "3" Then
        glbSQL = "DELETE from ManardCgAtoNomeacao"

      End If

      ' Se ocorrer erro voltar desfazendo
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                        glbDatabaseEmpresaODBC, TipoRecordset.tpDesconectado, glbPlataforma) Then
        Exit Sub
      End If


      ' Passar somente as itens selecionadas
      For Contador = 0 To UBound6(locArray, 1)

        If Trim(locArray(Contador).campo3) <> "" Then

          If locChama = "1" Then

            glbSQL = "INSERT into ManardCgTipofolha (cdTipoFolha,cdTipoFolhaManard) "
            ' The MANAD code is read back from the first three characters of campo3: "012-..."
            ' gives Mid "012", Val 12, and 12 is inserted. campo1 is concatenated without quotes,
            ' so both values go in as numeric literals.
            glbSQL = glbSQL & "Values (" & locArray(Contador).campo1 & "," & Int(Val(Mid(locArray(Contador).campo3, 1, 3))) & ")"

          ElseIf locChama = "2" Then

            glbSQL = "INSERT into ManardCgVinculo (cdVinculoEmpresa,cdVinculoManard) "
            glbSQL = glbSQL & "Values (" & locArray(Contador).campo1 & "," & Int(Val(Mid(locArray(Contador).campo3, 1, 3))) & ")"

          ElseIf locChama = "3" Then
            glbSQL = "INSERT into ManardCgAtoNomeacao (cdAtoLegal,cdAtoNomeacao) "
            glbSQL = glbSQL & "Values (" & locArray(Contador).campo1 & "," & Int(Val(Mid(locArray(Contador).campo3, 1, 3))) & ")"
          End If

          ' Se ocorrer erro voltar desfazendo
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                            glbDatabaseEmpresaODBC, TipoRecordset.tpDesconectado, glbPlataforma) Then
            Exit Sub
          End If

        End If

      Next

      ' Transação OK 
      Call supCommitTrans()

      ' Grava stays off after a save until the next grid click turns it on again.
      sbbButtonBar.ButtonEnabled("Grava") = False

      Screen6.MousePointer = MousePointerConstants.vbDefault

      Exit Sub

Trata_Erro:

      ' Same decision as in Exclui, except that result 2 only restores the mouse pointer.
      Select Case supVerificaErro(Err)
        Case 1
          Resume
        Case 2
          Screen6.MousePointer = MousePointerConstants.vbDefault
      End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

      On Error GoTo Trata_Erro

      Limpa_form()

      Screen6.MousePointer = MousePointerConstants.vbDefault

      Exit Sub

Trata_Erro:
      Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Load()

      On Error GoTo Trata_Erro

      ' glbItemSelect must be set by the caller before this form loads; it fixes the mode for the
      ' form's whole life.
      locChama = glbItemSelect

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ajustaPropriedadesPadrao(Me)

      ' Column 3 is the only column the user picks from; its value list is filled by Leitura.
      trgVinculo.VListColumn = 3
      trgVinculo.VListStyle = 17

      If locChama = "1" Then

        Me.Caption = "Tipo de Folha"

        ' Mode 1 hands over to subAjustaChamadaTipo1, which decides whether the grid is editable
        ' and calls Leitura itself.
        Call subAjustaChamadaTipo1()

        lblAviso.Visible = False

      ElseIf locChama = "2" Then

        Me.Caption = "Vínculo Empregatício"

        lblAviso.Visible = True

        glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                        glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma) Then
          Exit Sub
        End If

        ' When MANAD_EmpresaAgrupada has any row, the form is made 350 units taller; lblAviso is
        ' visible in this mode.
        If Not glbSnapShot.EOF Then
          Me.Height = Me.Height + 350
        End If

        Leitura(True)

      ElseIf locChama = "3" Then

        Me.Caption = "Ato de Nomeação"

        lblAviso.Visible = True

        glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                        glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma) Then
          Exit Sub
        End If

        If Not glbSnapShot.EOF Then
          Me.Height = Me.Height + 350
        End If

        Leitura(True)

      End If

      Screen6.MousePointer = MousePointerConstants.vbDefault

      ' The help topic follows glbItemSelect; any value other than "2" or "3" gets the mode-1
      ' topic.
      If glbItemSelect = "2" Then

        Me.HelpContextID = 314111

      ElseIf glbItemSelect = "3" Then

        Me.HelpContextID = 314112

      Else

        Me.HelpContextID = 314110

      End If

      Exit Sub

Trata_Erro:
      Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid for the current mode in two passes: first the MANAD codes offered in
    ''' column 3's list, then locArray with one entry per company code and its current mapping. With
    ''' parEditavel False the grid becomes read-only and the button states are left alone.
    ''' </summary>
    Private Sub Leitura(Optional ByVal parEditavel As Boolean = True)

      Dim snpVinculo As DAORecordset
      Dim snpTpCalculo As DAORecordset
      Dim Contador As Short

      If parEditavel Then
        ' Buttons follow the user's delete and save permissions, and only in editable mode.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
      End If

      If locChama = "1" Then
        glbSQL = "Select * from ManardTipofolha order by cdTipoFolha"
      ElseIf locChama = "2" Then
        glbSQL = "Select * from ManardVinculo order by cdVinculo"
      ElseIf locChama = "3" Then
        glbSQL = "Select * from ManardAtoNomeacao order by cdAtoNomeacao"
      End If

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                      glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma, snpVinculo) Then
        Exit Sub
      End If

      ' Entry 1 of the value list is blank, so a mapping can be cleared; MANAD codes fill the
      ' entries from 2 onward.
      trgVinculo.VListText(1) = ""
      Contador = 2

      Do Until snpVinculo.EOF

        If locChama = "1" Then
          ' Data holds the bare code, and the text holds the zero-padded code with its
          ' description. Code 5 gives data "5" and text "005-...", the same shape Leitura writes
          ' into campo3.
          trgVinculo.VListData(Contador) = Format6(snpVinculo("cdTipoFolha").Value, "###", 0, 0)
          trgVinculo.VListText(Contador) = Format6(snpVinculo("cdTipoFolha").Value, "000", 0, 0) & "-" & snpVinculo("dsTipoFolha").Value
        ElseIf locChama = "2" Then
          trgVinculo.VListData(Contador) = Format6(snpVinculo("cdVinculo").Value, "###", 0, 0)
          trgVinculo.VListText(Contador) = Format6(snpVinculo("cdVinculo").Value, "000", 0, 0) & "-" & snpVinculo("dsVinculo").Value
        ElseIf locChama = "3" Then
          trgVinculo.VListData(Contador) = Format6(snpVinculo("cdAtoNomeacao").Value, "###", 0, 0)
          trgVinculo.VListText(Contador) = Format6(snpVinculo("cdAtoNomeacao").Value, "000", 0, 0) & "-" & snpVinculo("dsAtoNomeacao").Value
        End If

        Contador = Contador + 1

        snpVinculo.MoveNext()

      Loop

      snpVinculo.Close()

      ' Resets to the single placeholder slot, so the rows appended below start at index 1.
      ReDim locArray(0 To 0)

      If parEditavel Then
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
      End If

      If locChama = "1" Then

        ' Ler as classificações
        glbSQL = "Select * from TipoCalculo order by cdTipoCalculo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                        glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma, snpVinculo) Then
          Exit Sub
        End If

        Do While Not snpVinculo.EOF

          ' The array grows by one slot per company code, and each pass writes the new last slot.
          ReDim Preserve locArray(0 To UBound6(locArray, 1) + 1)

          locArray(UBound6(locArray, 1)).campo1 = snpVinculo("cdTipoCalculo").Value
          locArray(UBound6(locArray, 1)).campo2 = snpVinculo("dsTipoCalculo").Value

          ' First looks up the MANAD entry with the same number as the company code. The join
          ' below runs only when this call succeeds; on failure campo3 stays blank.
          glbSQL = "Select * from ManardTipofolha Where cdTipoFolha = " & snpVinculo("cdTipoCalculo").Value
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                             TipoRecordset.tpDinamico, glbPlataforma, snpTpCalculo) Then
            locArray(UBound6(locArray, 1)).campo3 = ""
          Else

            ' Joins the mapping table to ManardTipoFolha to get the mapped code and its
            ' description; no match leaves campo3 blank.
            glbSQL = "Select A.cdTipoFolha, B.cdTipoFolha as codTpFolha, B.dsTipoFolha "
            glbSQL = glbSQL & " from ManardCgTipoFolha A, ManardTipoFolha B"
            glbSQL = glbSQL & " Where A.cdTipoFolha = " & snpVinculo("cdTipoCalculo").Value
            glbSQL = glbSQL & " And A.cdTipoFolhaManard = B.cdTipoFolha"

            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                               glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma, snpTpCalculo)

            If Not snpTpCalculo.EOF Then

              locArray(UBound6(locArray, 1)).campo3 = Format6(snpTpCalculo("codTpFolha").Value, "000", 0, 0) & "-" & snpTpCalculo("dsTipoFolha").Value

            Else
              locArray(UBound6(locArray, 1)).campo3 = ""
            End If

            snpTpCalculo.Close()

          End If

          snpVinculo.MoveNext()

        Loop

        snpVinculo.Close()

      ElseIf locChama = "2" Then

        ' Ler as classificações
        glbSQL = "Select * from VinculoEmpregaticio order by CdVinculoEmpregaticio"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                        glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma, snpVinculo) Then
          Exit Sub
        End If

        Do While Not snpVinculo.EOF

          ReDim Preserve locArray(0 To UBound6(locArray, 1) + 1)

          locArray(UBound6(locArray, 1)).campo1 = snpVinculo("cdVinculoEmpregaticio").Value
          locArray(UBound6(locArray, 1)).campo2 = snpVinculo("DsVinculoEmpregaticio").Value

          ' Same two-step lookup as mode 1, here against ManardVinculo and ManardCgVinculo.
          glbSQL = "Select * from ManardVinculo Where cdVinculo = " & snpVinculo("cdVinculoEmpregaticio").Value
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                             TipoRecordset.tpDinamico, glbPlataforma, snpTpCalculo) Then
            locArray(UBound6(locArray, 1)).campo3 = ""
          Else

            glbSQL = "Select A.cdVinculoManard, B.cdVinculo , B.dsVinculo "
            glbSQL = glbSQL & " from ManardCgVinculo A, ManardVinculo B"
            glbSQL = glbSQL & " Where A.cdVinculoEmpresa = " & snpVinculo("cdVinculoEmpregaticio").Value
            glbSQL = glbSQL & " And A.cdVinculoManard = B.cdVinculo"

            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                               glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma, snpTpCalculo)

            If Not snpTpCalculo.EOF Then

              locArray(UBound6(locArray, 1)).campo3 = Format6(snpTpCalculo("cdVinculoManard").Value, "000", 0, 0) & "-" & snpTpCalculo("dsVinculo").Value

            Else
              locArray(UBound6(locArray, 1)).campo3 = ""
            End If

            snpTpCalculo.Close()

          End If

          snpVinculo.MoveNext()

        Loop

        snpVinculo.Close()

      ElseIf locChama = "3" Then

        ' Ler as classificações
        glbSQL = "Select * from TipoDocumentoLegal order by CdTipoDocumentoLegal"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                        glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma, snpVinculo) Then
          Exit Sub
        End If

        Do While Not snpVinculo.EOF

          ' Document type 0 is skipped, so it never appears in the grid and never gets a mapping.
          If snpVinculo("CdTipoDocumentoLegal").Value <> 0 Then

            ReDim Preserve locArray(0 To UBound6(locArray, 1) + 1)

            locArray(UBound6(locArray, 1)).campo1 = snpVinculo("CdTipoDocumentoLegal").Value
            locArray(UBound6(locArray, 1)).campo2 = snpVinculo("DsTipoDocumentoLegal").Value

            glbSQL = "Select * from ManardAtoNomeacao Where cdAtoNomeacao = " & snpVinculo("CdTipoDocumentoLegal").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                               TipoRecordset.tpDinamico, glbPlataforma, snpTpCalculo) Then
              locArray(UBound6(locArray, 1)).campo3 = ""
            Else
              glbSQL = "Select A.cdAtoNomeacao as AtoNomeacaoA, B.cdAtoNomeacao , B.dsAtoNomeacao "
              glbSQL = glbSQL & " from ManardCgAtoNomeacao A, ManardAtoNomeacao B"
              glbSQL = glbSQL & " Where A.cdAtoLegal = " & snpVinculo("CdTipoDocumentoLegal").Value
              glbSQL = glbSQL & " And A.cdAtoNomeacao = B.cdAtoNomeacao"

              Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                                 glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma, snpTpCalculo)

              If Not snpTpCalculo.EOF Then

                ' AtoNomeacaoA equals B.cdAtoNomeacao by the join condition, so either column
                ' yields the same code.
                locArray(UBound6(locArray, 1)).campo3 = Format6(snpTpCalculo("AtoNomeacaoA").Value, "000", 0, 0) & "-" & snpTpCalculo("dsAtoNomeacao").Value

              Else
                locArray(UBound6(locArray, 1)).campo3 = ""
              End If

              snpTpCalculo.Close()

            End If

          End If

          snpVinculo.MoveNext()

        Loop

        snpVinculo.Close()

      End If

      trgVinculo.Editable = parEditavel

      ' Because slot 0 is a placeholder, UBound equals the row count: three company codes give
      ' UBound 3 and grid rows 1 to 3.
      trgVinculo.Rows = UBound6(locArray, 1)

      ' The previous row index is kept in Tag as trimmed text before the grid moves to row 1.
      trgVinculo.Tag = Trim(Str6(trgVinculo.RowIndex))
      trgVinculo.RowIndex = 1

      trgVinculo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgVinculo)
      trgVinculo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Turns off both buttons, empties the grid, and rereads in editable mode, which turns the
    ''' buttons on again according to permission. Choices not yet saved in locArray are discarded.
    ''' </summary>
    Private Sub Limpa_form()

      On Error GoTo Trata_Erro

      sbbButtonBar.ButtonEnabled("Grava") = False
      sbbButtonBar.ButtonEnabled("Exclui") = False


      ' Limpar somente o grid
      trgVinculo.Clear()

      Call Leitura()

      Exit Sub

Trata_Erro:
      Call supTrataErro(Err, Nothing)
    End Sub

    ' Grid Vínculo empregatício
    Private Sub trgVinculo_Click() Handles trgVinculo.Click

      On Error GoTo Trata_Erro

      ' Any click moves focus to column 3, where the mapping is picked, and turns on Grava so a
      ' change can be saved.
      trgVinculo.ColumnIndex = 3

      Me.sbbButtonBar.ButtonEnabled("Grava") = True

      Exit Sub

Trata_Erro:
      Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Virtual grid callback. Row indexes locArray directly; column 1 gives the trimmed company
    ''' code, 2 its description and 3 the mapping.
    ''' </summary>
    Private Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch

      On Error GoTo Trata_Erro

      Select Case col
        Case 1
          Value = Trim(locArray(Row).campo1)
        Case 2
          Value = locArray(Row).campo2
        Case 3
          Value = locArray(Row).campo3
      End Select

      Exit Sub

Trata_Erro:
      Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave

      On Error GoTo Trata_Erro

      ' When supTGLostFocus returns 1, supVoltaCampo sends focus back to the grid; the field is
      ' validated in either case.
      If supTGLostFocus(trgVinculo) = 1 Then
        Call supVoltaCampo(trgVinculo)
      End If

      Call supValidaCampo(trgVinculo)

      Exit Sub

Trata_Erro:
      Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Stores the chosen value in campo3 only when supValidaCampo passes. Grava takes the code from
    ''' its first three characters, so the stored value must begin with the code.
    ''' </summary>
    Private Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) _
        Handles trgVinculo.CellValidate

      On Error GoTo Trata_Erro

      If Not supValidaCampo(trgVinculo) Then
        Exit Sub
      End If

      Select Case col

        Case 3

          locArray(Row).campo3 = Value

      End Select
      trgVinculo.RefreshRow = 0

      Exit Sub

Trata_Erro:
      Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Decides, for mode 1, whether the grid may be edited. If the open company's
    ''' MANAD_EmpresaAgrupada has any row, it loads editable. Otherwise it opens each company in
    ''' RolEmpresas in turn. At the first one whose MANAD_EmpresaAgrupada lists glbCdEmpresa as
    ''' cdEmpresaAgrupada, it loads read-only with Grava, Exclui and Limpa off. If none match, it
    ''' loads editable.
    ''' </summary>
    Private Sub subAjustaChamadaTipo1()

      Dim snpColleagues As DAORecordset
      Dim fl_achei As Boolean

      fl_achei = False

      glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                      glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma) Then
        Exit Sub
      End If

      If Not glbSnapShot.EOF Then

        ' Empresa matriz achada
        Call Leitura()
        Exit Sub

      End If

      ' Empresa matriz não achada

      glbSQL = "Select * from RolEmpresas "
      ' The company list comes from glbDatabase, not from the company database.
      If Not supCreateRecordset(glbSQL, 0, glbDatabase,
                                                      glbDataBaseODBC, TipoRecordset.tpDinamico, glbPlataforma, snpColleagues) Then
        Exit Sub
      End If

      ' fl_achei stays True only while no company has matched, and it is what triggers the
      ' editable Leitura after the loop.
      fl_achei = True

      Do While Not snpColleagues.EOF

        ' Switches the company database to each listed company, so the query below runs in that
        ' company's data.
        Call AbreDatabaseEmpresa(snpColleagues("cdEmpresa").Value)

        glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada WHERE cdEmpresaAgrupada = " & glbCdEmpresa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                                          glbDatabaseEmpresaODBC, TipoRecordset.tpDinamico, glbPlataforma, snpWork) Then
          Exit Sub
        End If

        If Not snpWork.EOF Then
          fl_achei = False
          sbbButtonBar.ButtonEnabled("Grava") = False
          sbbButtonBar.ButtonEnabled("Exclui") = False
          sbbButtonBar.ButtonEnabled("Limpa") = False
          Call Leitura(False)
          Exit Do
        End If

        snpColleagues.MoveNext()

      Loop

      ' Reopens the database for glbCdEmpresa after the loop, whether the loop ended on a match or
      ' ran out of companies.
      Call AbreDatabaseEmpresa(glbCdEmpresa)
      snpColleagues.Close()

      If fl_achei Then
        Call Leitura()
      End If

      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

End Class
