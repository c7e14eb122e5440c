' Records the main MDI form's menu tree in the MenusEspecificos table and reads it back to fill
' the menu-setup form. subCriaTabelaMenusEspecificos creates the table when a probe query fails.
' subGravaMenusEspecificos needs that table to exist: it deletes this executable's rows and,
' inside one transaction, calls the recursive funAdicionaEstruturaMenus. That walk pairs each
' Win32 menu item, read by position from the form's menu handle, with an entry in
' mdiPrincipal.Controls6 through one shared index passed ByRef, so both lists must hold the menus
' in the same order. subIncluiMenusEspecificos reads the rows back into the list boxes and grid of
' frmMontaMenus.
Imports SULibrary
Imports VBLibrary

Public Module modMenuEspecifico

    Public Sub subCriaTabelaMenusEspecificos()
        Dim objTabela As DAORecordset

        Try
            ' The TOP 1 select only probes whether the table can be read; if the probe fails the
            ' table is created, and if it succeeds the recordset is simply closed.
            If Not supCreateRecordset("SELECT TOP 1 * FROM MenusEspecificos", _
                                      128, _
                                      glbDatabase, _
                                      glbDataBaseODBC, _
                                      TipoRecordset.tpADRecordsetTabela2, _
                                      glbPlataforma, objTabela) Then

                If Not supCreateRecordset("CREATE TABLE MenusEspecificos (" & _
                                          " nmExecutavel VARCHAR(20)" & _
                                          ",dsTag VARCHAR(20)" & _
                                          ",dsCaption VARCHAR(100)" & _
                                          ",nrNivel INT" & _
                                          ",inMenu INT)", _
                                          0, _
                                          glbDatabase, _
                                          glbDataBaseODBC, _
                                          TipoRecordset.tpADRecordsetTabela4, _
                                          glbPlataforma) Then
                    ' If the CREATE TABLE also fails, the sub leaves without any message.
                    Exit Sub
                End If
            Else
                objTabela.Close()
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub subGravaMenusEspecificos()
        Dim strNomeModulo As String = ""
        Dim intMenuGP As Int16

        Try
            ' The executable name is upper-cased, cut to 16 characters and given ".EXE" so it fits
            ' nmExecutavel VARCHAR(20): an 18-letter name "ABCDEFGHIJKLMNOPQR" becomes
            ' "ABCDEFGHIJKLMNOP.EXE", exactly 20 characters.
            strNomeModulo = UCase(VB6Methods.App6.EXEName)
            strNomeModulo = Mid(strNomeModulo, 1, 16) & ".EXE"
            ' Quotes are doubled because every value is placed between Chr(34) delimiters in the
            ' SQL text.
            strNomeModulo = supDuplicaAspas(strNomeModulo)

            ' The delete and every insert share one transaction, so a failure at any point rolls
            ' back and the previously stored rows remain.
            Call supBeginTrans()

            If Not supCreateRecordset("DELETE FROM MenusEspecificos WHERE nmExecutavel = " & Chr(34) & strNomeModulo & Chr(34), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpADRecordsetTabela4, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If

            ' Finds the index of the first Menu control, which becomes the starting point of the
            ' index that funAdicionaEstruturaMenus advances in step with the Win32 menu; if none
            ' is found, the index stays 0.
            For i As Int16 = 0 To mdiPrincipal.Controls6.Count - 1
                If UCase(VB6Methods.TypeName6(mdiPrincipal.Controls6(i))) = "MENU" Then
                    intMenuGP = i
                    Exit For
                End If
            Next

            If Not funAdicionaEstruturaMenus(GetMenu(mdiPrincipal.hWnd), strNomeModulo, 0, intMenuGP) Then
                Call supRollback()
                Exit Sub
            End If

            Call supCommitTrans()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when every item at this level and below was handled; a failed insert or an
    ''' exception leaves the initial False, and the caller then rolls back.
    ''' </summary>
    Private Function funAdicionaEstruturaMenus(ByVal parMenu As Integer, ByVal parExecutavel As String, ByVal parNivel As Int16, ByRef parSincroniaMenus As Int16) As Boolean
        Dim ObjTabela As DAORecordset
        Dim i As Int16
        Dim blnSubMenu As Boolean
        Dim strLayout As New VB6FixedString(51)
        Dim strTAG As String = ""

        funAdicionaEstruturaMenus = False

        Try
            ' Level 0 occurs only on the first call: it stores one root row for the form itself,
            ' with level 0 and inMenu 1, then treats the top items as level 1.
            If parNivel = 0 Then
                If Not supCreateRecordset("SELECT * FROM MenusEspecificos WHERE dsTag = " & Chr(34) & supDuplicaAspas(mdiPrincipal.Tag) & Chr(34), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpADRecordsetTabela2, glbPlataforma, ObjTabela) Then
                    Exit Function
                End If

                ' A row that already carries the form's Tag ends the walk with False, which makes
                ' subGravaMenusEspecificos roll back the delete as well.
                If Not ObjTabela.EOF Then
                    Exit Function
                End If

                If Not supCreateRecordset("INSERT INTO MenusEspecificos (nmExecutavel, dsTag, dsCaption, nrNivel, inMenu)" & _
                                          " VALUES" & _
                                          " (" & Chr(34) & parExecutavel & Chr(34) & _
                                          " ," & Chr(34) & supDuplicaAspas(mdiPrincipal.Tag) & Chr(34) & _
                                          " ," & Chr(34) & supDuplicaAspas(Trim(Replace(Replace(mdiPrincipal.Caption, "&", ""), Chr(0), ""))) & Chr(34) & _
                                          " , 0" & _
                                          " , 1" & _
                                          " )", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpADRecordsetTabela4, glbPlataforma) Then
                    Exit Function
                End If

                parNivel = 1

            End If

            For i = 0 To GetMenuItemCount(parMenu) - 1
                ' A position that returns a popup handle is a submenu; it is stored with inMenu 1,
                ' and plain items are stored with 0.
                blnSubMenu = (GetSubMenu(parMenu, i) > 0)

                strLayout.Value = ""
                ' The 51-character fixed buffer receives at most 50 characters. Text after a tab
                ' is shortcut text and is cut off, so "Abrir" + tab + "Ctrl+A" is stored as
                ' "Abrir".
                If GetMenuString(parMenu, i, strLayout.Value, 50, MF_BYPOSITION) > 0 Then
                    If InStr(strLayout.Value, vbTab) > 0 Then
                        strLayout.Value = Mid(strLayout.Value, 1, InStr(strLayout.Value, vbTab) - 1)
                    End If

                    ' The Tag comes from the control at the shared index, not from the Win32 item,
                    ' so the two sequences must stay aligned.
                    strTAG = mdiPrincipal.Controls6(parSincroniaMenus).Tag

                    ' Items whose Tag contains any of these markers are not stored, but the index
                    ' still advances past them below.
                    If InStr(strTAG, "menuSuporte") = 0 And InStr(strTAG, "mnuSup") = 0 And InStr(strTAG, "mnuSupVisualiza") = 0 And InStr(UCase(strTAG), "SAIDA") = 0 And InStr(UCase(strTAG), "'-'") = 0 And InStr(UCase(strTAG), "SEM TAG") = 0 And InStr(UCase(strTAG), "MNUSOBRE") = 0 And InStr(UCase(strTAG), "MNUEVENTOS") = 0 And InStr(UCase(strTAG), "MNUGRUPOUSUARIO") = 0 Then
                        If Not supCreateRecordset("INSERT INTO MenusEspecificos (nmExecutavel, dsTag, dsCaption, nrNivel, inMenu)" & _
                                                  " VALUES" & _
                                                  " (" & Chr(34) & parExecutavel & Chr(34) & _
                                                  " ," & Chr(34) & supDuplicaAspas(mdiPrincipal.Controls6(parSincroniaMenus).Tag) & Chr(34) & _
                                                  " ," & Chr(34) & supDuplicaAspas(Trim(Replace(Replace(strLayout.Value, "&", ""), Chr(0), ""))) & Chr(34) & _
                                                  " ," & parNivel & _
                                                  " ," & If(blnSubMenu, 1, 0) & _
                                                  " )", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpADRecordsetTabela4, glbPlataforma) Then
                            Exit Function
                        End If
                    End If
                End If

                ' Moves the index to the next Menu control and skips those with an empty caption;
                ' it stops at the end of Controls6 or at a non-menu control.
                Do
                    parSincroniaMenus = parSincroniaMenus + 1

                    If Not (parSincroniaMenus < mdiPrincipal.Controls6.Count) Then Exit Do
                    If UCase(VB6Methods.TypeName6(mdiPrincipal.Controls6(parSincroniaMenus))) <> "MENU" Then
                        Exit Do
                    End If
                Loop While mdiPrincipal.Controls6(parSincroniaMenus).Caption = ""

                ' The recursion runs after the advance because a popup's children follow it in
                ' Controls6; the ByRef index comes back positioned after its last child.
                If blnSubMenu Then
                    If Not funAdicionaEstruturaMenus(GetSubMenu(parMenu, i), parExecutavel, parNivel + 1, parSincroniaMenus) Then
                        Exit Function
                    End If
                End If

            Next

            funAdicionaEstruturaMenus = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Sub subIncluiMenusEspecificos(ByVal parOpcao As String)
        Dim objTabela As DAORecordset

        Try
            If Not supCreateRecordset("SELECT * FROM MenusEspecificos", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpADRecordsetTabela2, glbPlataforma, objTabela) Then
                Exit Sub
            End If

            ' There is no ORDER BY, so rows come in whatever order the query returns; lstMenu and
            ' the grid are filled in the same pass and line up row for row.
            While Not objTabela.EOF

                If parOpcao = "Tag" Then
                    CType(frmMontaMenus.lstTagMenu, VB6ListBox).AddItem(objTabela("dsTag").Value)
                Else
                    CType(frmMontaMenus.lstMenu, VB6ListBox).AddItem(If(objTabela("inMenu").Value, "Sim", "Não"))
                    ' The caption is indented five spaces per level, so a level-2 item gets 10
                    ' spaces.
                    frmMontaMenus.grdPermissões.AddItem(Space(objTabela("nrNivel").Value * 5) & objTabela("dsCaption").Value)
                    ' Advances the grid's current row and writes "Sim" into its current cell.
                    frmMontaMenus.grdPermissões.Row += 1
                    frmMontaMenus.grdPermissões.Text = "Sim"
                End If

                objTabela.MoveNext()

            End While

            objTabela.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Module
