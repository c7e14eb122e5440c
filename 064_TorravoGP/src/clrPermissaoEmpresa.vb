' Maintains, for one user at a time, the set of companies that user may access, stored as
' (CdUsuario, CdEmpresa) rows in PermissaoEmpresa. The companies from RolEmpresas are held in the
' 1-based array locPermissaoEmpresa, and the grid draws its cells from that array through the
' Fetch handler, so every change to the array is followed by a grid Refresh. A user is picked by
' typing a code, by the lookup button, or by the first/previous/next/last buttons, and each path
' ends in LeituraPermissaoEmpresa, which rebuilds the array and marks each company "Sim" or "Não"
' from the stored rows. Double-clicking the third column flips a mark, and Grava replaces all of
' the user's stored rows with the marked companies inside one transaction.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN

Public Class clrPermissaoEmpresa
    Inherits SUControlador
    ''' <summary>
    ''' Reused by every navigation button and by Leitura; each of them reopens it before reading.
    ''' </summary>
    Private snpUsuario As DAORecordset
    Private snpPermissaoEmpresa As DAORecordset
    ''' <summary>
    ''' Opened and closed within a single load of the company list; it is not kept open between
    ''' calls.
    ''' </summary>
    Private snpRolEmpresas As DAORecordset
    ''' <summary>
    ''' Class-level loop counter that CarregaEmpresas, Grava, Form_Load and LeituraPermissaoEmpresa
    ''' all reuse, so a loop in one of them must not call another of them that also loops on it.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' Running array index while companies are loaded; LeituraPermissaoEmpresa also uses it as its
    ''' outer loop counter.
    ''' </summary>
    Private locConta As Short
    ''' <summary>
    ''' One entry per company, starting at index 1; slot 0 stays unused, so UBound equals the number
    ''' of companies and also the grid's row count.
    ''' </summary>
    Private locPermissaoEmpresa() As TypPermissaoEmpresa
    ''' <summary>
    ''' Rebuilds the array with every company marked "Sim". If the query fails or RolEmpresas is
    ''' empty, it sends Ctrl+F4, the usual shortcut for closing an MDI child window, and returns
    ''' with the grid left empty.
    ''' </summary>
    Private Sub CarregaEmpresas()

        LimpaGrid()
        glbSQL = "Select * from RolEmpresas order by CdEmpresa"
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, _
        glbPlataforma, snpRolEmpresas) Then
            SendKeys("^{F4}", False)
            Exit Sub
        End If
        If snpRolEmpresas.EOF Then
            SendKeys("^{F4}", False)
            Exit Sub
        End If
        ' LimpaGrid has just left UBound at 0, so with three companies the array grows to UBound
        ' 1, 2, 3 and locConta addresses the newly added slot each time.
        locConta = 0
        ' The loop is bounded by RecordCount, so the snapshot's count must match the number of
        ' rows MoveNext can walk.
        For locContador = 1 To snpRolEmpresas.RecordCount
            locConta = locConta + 1
            ReDim Preserve locPermissaoEmpresa(VB6ArrayMethods.UBound6(locPermissaoEmpresa, 1) + 1)
            locPermissaoEmpresa(locConta).cdEmpresa = snpRolEmpresas("cdEmpresa").Value
            locPermissaoEmpresa(locConta).NaEmpresa = snpRolEmpresas("naEmpresa").Value
            locPermissaoEmpresa(locConta).stPermissao = "Sim"
            snpRolEmpresas.MoveNext()
        Next
        ' The grid gets exactly as many rows as there are companies, so grid rows 1..n map
        ' straight onto array slots 1..n.
        grdPermissoesEmpresas.Rows = VB6ArrayMethods.UBound6(locPermissaoEmpresa, 1)
        grdPermissoesEmpresas.Refresh(0)
        snpRolEmpresas.Close()
    End Sub

    ''' <summary>
    ''' Called by the grid for every visible cell. Row is used directly as the array index, and
    ''' columns 1 to 3 show code, name and mark. Any other column leaves Value unchanged.
    ''' </summary>
    Public Sub grdPermissoesEmpresas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles grdPermissoesEmpresas.Fetch
        Try

            Select Case col
                Case 1 : Value = Trim(locPermissaoEmpresa(Row).cdEmpresa)
                Case 2 : Value = Trim(locPermissaoEmpresa(Row).NaEmpresa)
                Case 3 : Value = Trim(locPermissaoEmpresa(Row).stPermissao)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup button: fills the global lookup parameters that supConsultaTabela reads, then takes
    ''' the chosen code from glbItemSelect. If nothing is chosen, focus goes back to the code field
    ''' and no user is loaded.
    ''' </summary>
    Public Sub mskCdUsuario_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Usuário"
            glbNomeTabela = "Usuario"
            glbCampo = "[cdUsuario][NmUsuario]"
            glbNomeColunas = "[Código] [Nome]"
            ' The value of the cdUsuario column of the chosen row is what comes back in
            ' glbItemSelect.
            glbRetorno = "cdUsuario"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdUsuario.Text = glbItemSelect
            Else
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdUsuario.Text = "" Then
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
            Else
                ' Leitura validates the code against Usuario and loads that user's marks.
                Leitura()
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every permission row of the current user after confirmation and an authorization
    ''' check, then clears the screen. The user row itself is left in place.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo Trata_Erro

        If supConfirmaExclusao() Then
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If
            supBeginTrans()
            glbSQL = "Delete from PermissaoEmpresa where CdUsuario = " & Val(mskCdUsuario.Text)
            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, _
            glbPlataforma) Then
                GoTo Trata_Erro
            End If

            supCommitTrans()
            supLimpaForm(Me.Form)
        End If
        Exit Sub

Trata_Erro:
        ' supVerificaErro decides the outcome: 1 retries the failing statement through Resume, and
        ' 2 clears the form and restores the cursor.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me.Form) : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' Saves by delete-then-insert: the user's old rows are removed and one row is inserted per
    ''' company still marked, all within one transaction, so the stored set ends up exactly equal to
    ''' the grid.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo Trata_Erro

        ' Val of a blank or non-numeric text is 0, so both checks reject a missing code before any
        ' database work starts.
        If Val(mskCdUsuario.Text) = 0 Or mskCdUsuario.Text = "" Then
            supSMsgBox("Falta informar Código do Usuário!", vbExclamation)
            mskCdUsuario.Enabled = True
            supVoltaCampo(mskCdUsuario)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If
        supBeginTrans()
        glbSQL = "Delete from PermissaoEmpresa where CdUsuario = " & Val(mskCdUsuario.Text)
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, _
        glbPlataforma) Then
            GoTo Trata_Erro
        End If

        For locContador = 1 To VB6ArrayMethods.UBound6(locPermissaoEmpresa, 1)
            ' A blank mark counts as allowed, just like "Sim". With marks Sim, Não, Sim for
            ' companies 1, 2, 3, only the rows (user, 1) and (user, 3) are inserted.
            If locPermissaoEmpresa(locContador).stPermissao = "" Or _
            locPermissaoEmpresa(locContador).stPermissao = "Sim" Then
                glbSQL = "INSERT INTO PermissaoEmpresa ("
                glbSQL = glbSQL & "CdUsuario, "
                glbSQL = glbSQL & "CdEmpresa) "

                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(mskCdUsuario.Text)
                glbSQL = glbSQL & ", " & locPermissaoEmpresa(locContador).cdEmpresa
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, _
                glbPlataforma) Then
                    GoTo Trata_Erro
                End If
            End If
        Next
        ' Committing only after the loop means a failed insert never leaves the user with a
        ' partial set, unless the error handler chooses to resume.
        supCommitTrans()

        supLimpaForm(Me.Form)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me.Form) : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Returns the screen to its initial state: no user selected, Grava and Exclui off, every
    ''' company marked "Não".
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_Form()
            supVoltaCampo(mskCdUsuario)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Jumps to the user with the lowest code. The ActiveControl check makes the handler act only
    ''' when this button really has focus.
    ''' </summary>
    Public Sub cmdPrimeiroUsuario_Click()

        Try

            ' mskCdUsuario_Leave skips its own validation when focus moves to one of the four
            ' navigation buttons, and this check is the other half of that pairing.
            If Me.Form.ActiveControl6 IsNot cmdPrimeiroUsuario Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbSQL = "Select top 1 * from Usuario order by cdUsuario"
            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, _
            glbPlataforma, snpUsuario) Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If snpUsuario.EOF Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            mskCdUsuario.Text = snpUsuario("cdusuario").Value
            mskCdUsuario.Description = snpUsuario("NmUsuario").Value
            LeituraPermissaoEmpresa()
            ' The buttons are enabled according to the form's permissions, and the code field is
            ' locked so that the loaded user cannot be retyped while it is being edited.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUsuario.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the next user by code. The query starts at the current code, so the first row is
    ''' normally the current user and MoveNext steps one past it.
    ''' </summary>
    Public Sub cmdProximoUsuario_Click()

        Try

            If Me.Form.ActiveControl6 IsNot cmdProximoUsuario Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbSQL = "Select * from Usuario where cdUsuario >= " & Val(mskCdUsuario.Text) & " order by cdUsuario"
            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, _
            glbPlataforma, snpUsuario) Then
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If snpUsuario.EOF Then
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' A blank field gives Val 0, so the query returns every user and MoveFirst lands on
            ' the lowest code.
            If mskCdUsuario.Text = "" Then
                snpUsuario.MoveFirst()
            Else
                snpUsuario.MoveNext()
            End If

            ' Past the end means the current user is already the last one, so it stays put.
            ' Example: users 3, 5, 8 with 8 shown gives a one-row set (8); MoveNext hits EOF and
            ' MoveLast returns to 8.
            If snpUsuario.EOF Then
                snpUsuario.MoveLast(0)
            End If

            mskCdUsuario.Text = snpUsuario("cdusuario").Value
            mskCdUsuario.Description = snpUsuario("NmUsuario").Value
            LeituraPermissaoEmpresa()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUsuario.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Jumps to the user with the highest code, taken as the first row of a descending query.
    ''' </summary>
    Public Sub cmdUltimoUsuario_Click()

        Try

            If Me.Form.ActiveControl6 IsNot cmdUltimoUsuario Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbSQL = "Select top 1 * from Usuario order by cdUsuario DESC"
            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, _
            glbPlataforma, snpUsuario) Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If snpUsuario.EOF Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            mskCdUsuario.Text = snpUsuario("cdusuario").Value
            mskCdUsuario.Description = snpUsuario("NmUsuario").Value
            LeituraPermissaoEmpresa()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUsuario.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the previous user. The set holds only codes below the current one, sorted
    ''' descending, so its first row is the nearest lower code. If there is none, the screen keeps
    ''' the current user without a message.
    ''' </summary>
    Public Sub cmdUsuarioAnterior_Click()

        Try

            If Me.Form.ActiveControl6 IsNot cmdUsuarioAnterior Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbSQL = "Select * from Usuario where cdUsuario < " & Val(mskCdUsuario.Text) & " order by cdUsuario DESC"
            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, _
            glbPlataforma, snpUsuario) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If snpUsuario.EOF Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskCdUsuario.Text = "" Then
                snpUsuario.MoveLast(0)
            Else
                ' From the first row, MovePrevious always reaches BOF, and MoveFirst then selects
                ' that first row. Example: users 3, 5, 8 with 8 shown gives (5, 3) and lands on 5.
                snpUsuario.MovePrevious()
            End If
            If snpUsuario.BOF Then
                snpUsuario.MoveFirst()
            End If
            mskCdUsuario.Text = snpUsuario("cdusuario").Value
            mskCdUsuario.Description = snpUsuario("NmUsuario").Value
            LeituraPermissaoEmpresa()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUsuario.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Esc closes the form.
    ''' </summary>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            Select Case KeyCode
                Case vbKeyEscape
                    supFechaForm()
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the default form properties, centres the form horizontally inside the main MDI
    ''' window on desktop, and turns on FetchAttributes for every grid column. It then loads the
    ''' companies and resets the screen.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me.Form)
            If supAmbienteDesktop() Then
                CObj(Me.Form).Left = (mdiPrincipal.ScaleWidth - CObj(Me.Form).ScaleWidth) / 2
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            For locContador = 1 To grdPermissoesEmpresas.Columns
                grdPermissoesEmpresas.Column(locContador).FetchAttributes = True
            Next locContador
            ' CarregaEmpresas runs first so that an empty or unreadable RolEmpresas closes the
            ' form straight away. Limpa_Form then reloads the same list with every mark set to
            ' "Não".
            CarregaEmpresas()
            Limpa_Form()
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Errors are ignored because any of these recordsets may never have been opened or may already
    ''' be closed.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        snpUsuario.Close()
        snpPermissaoEmpresa.Close()
        snpRolEmpresas.Close()

    End Sub
    ''' <summary>
    ''' Flips the mark in column 3 only while Grava is enabled, which means a user is loaded and
    ''' saving is allowed. Blank or "Não" becomes "Sim", and "Sim" becomes "Não". The change stays
    ''' in the array until Grava is pressed.
    ''' </summary>
    Public Sub grdPermissoesEmpresas_DblClick()

        Try

            If sbbButtonBar.Buttons("Grava").Enabled Then
                With grdPermissoesEmpresas
                    If .ColumnIndex = 3 Then
                        If locPermissaoEmpresa(.RowIndex).stPermissao = "" Then
                            locPermissaoEmpresa(.RowIndex).stPermissao = "Sim"
                        Else
                            If locPermissaoEmpresa(.RowIndex).stPermissao = "Não" Then
                                locPermissaoEmpresa(.RowIndex).stPermissao = "Sim"
                            Else
                                locPermissaoEmpresa(.RowIndex).stPermissao = "Não"
                            End If
                        End If
                        grdPermissoesEmpresas.Refresh(0)
                    End If
                End With
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Looks up exactly the typed code. If it is found, the name is shown as the field's
    ''' description, the permissions are loaded, and the field is locked. If it is not found, the
    ''' field is left editable and gets focus again.
    ''' </summary>
    Private Sub Leitura()

        glbSQL = "Select * from Usuario where cdUsuario = " & Val(mskCdUsuario.Text) & " order by cdUsuario"
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, _
        glbPlataforma, snpUsuario) Then
            Exit Sub
        End If
        If snpUsuario.EOF = False Then
            mskCdUsuario.Text = snpUsuario("cdusuario").Value
            mskCdUsuario.Description = snpUsuario("NmUsuario").Value
            LeituraPermissaoEmpresa()
        Else
            supSMsgBox("Usuário não cadastrado.", vbExclamation)
            supVoltaCampo(mskCdUsuario)
            Exit Sub
        End If
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        mskCdUsuario.Enabled = False

    End Sub

    ''' <summary>
    ''' Rebuilds the company list, sets every mark to "Não", and then sets "Sim" for each company
    ''' that has a row in the user's PermissaoEmpresa set.
    ''' </summary>
    Private Sub LeituraPermissaoEmpresa()

        Dim locEmpresaIgual() As Short
        Dim locEmpresaGravada As Boolean
        Dim locConta2 As Short

        CarregaEmpresas()
        For locContador = VB6ArrayMethods.UBound6(locPermissaoEmpresa, 1) To 1 Step -1
            locPermissaoEmpresa(locContador).stPermissao = "Não"
        Next
        Call ReabrearquivoPermissaoEmpresa()
        ' locEmpresaIgual(i) records the stored code matched to company slot i; it stays 0 when
        ' there is no match.
        ReDim locEmpresaIgual(VB6ArrayMethods.UBound6(locPermissaoEmpresa, 1))
        ' Companies are scanned from last to first, and for each one every stored row is examined.
        ' A row that does not match may set "Não" only if its code has not already been matched to
        ' some company. Example: companies 1, 2, 3 with stored {1, 3} give Sim, Não, Sim. For
        ' company 1, the row for 3 does not reset the mark, because 3 was already recorded while
        ' company 3 was processed.
        For locConta = VB6ArrayMethods.UBound6(locPermissaoEmpresa, 1) To 1 Step -1
            If snpPermissaoEmpresa.RecordCount = 0 Then
                locPermissaoEmpresa(locConta).stPermissao = "Não"
            Else
                snpPermissaoEmpresa.MoveFirst()
                For locContador = 1 To snpPermissaoEmpresa.RecordCount
                    ' The code in the array is converted to Short before it is compared with the
                    ' field value.
                    If CShort(locPermissaoEmpresa(locConta).cdEmpresa) = snpPermissaoEmpresa("cdEmpresa").Value Then
                        locPermissaoEmpresa(locConta).stPermissao = "Sim"
                        locEmpresaIgual(locConta) = snpPermissaoEmpresa("cdEmpresa").Value
                    Else
                        locEmpresaGravada = False
                        For locConta2 = 0 To VB6ArrayMethods.UBound6(locEmpresaIgual, 1)
                            If locEmpresaIgual(locConta2) = snpPermissaoEmpresa("cdEmpresa").Value Then
                                locEmpresaGravada = True
                            End If
                        Next
                        If locEmpresaGravada = False Then
                            locPermissaoEmpresa(locConta).stPermissao = "Não"
                        End If
                    End If
                    snpPermissaoEmpresa.MoveNext()
                Next
            End If
        Next
        ' The grid only shows the new marks after this refresh.
        snpPermissaoEmpresa.Close()

        grdPermissoesEmpresas.Refresh(0)
    End Sub

    ''' <summary>
    ''' Clears the code field and its description, disables Grava and Exclui, and reloads every
    ''' company marked "Não". Unlike CarregaEmpresas, an empty RolEmpresas only shows a message and
    ''' does not close the form.
    ''' </summary>
    Private Sub Limpa_Form()

        Try
            supCentralizaForm(Me.Form)
            mskCdUsuario.Clear()
            mskCdUsuario.Description = ""
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskCdUsuario.Enabled = True
            LimpaGrid()

            glbSQL = "select * from RolEmpresas order by CdEmpresa"
            If Not supCreateRecordset(glbSQL, False, glbDatabase, _
            glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, _
            snpRolEmpresas) Then
                supSMsgBox("Tabela Rol Empresas vazia!", vbExclamation)
                Exit Sub
            End If
            If snpRolEmpresas.EOF Then
                supSMsgBox("Tabela Rol Empresas vazia!", vbExclamation)
                Exit Sub
            End If
            locConta = 0
            For locContador = 1 To snpRolEmpresas.RecordCount
                locConta = locConta + 1
                ReDim Preserve locPermissaoEmpresa(VB6ArrayMethods.UBound6(locPermissaoEmpresa, 1) + 1)
                locPermissaoEmpresa(locConta).cdEmpresa = snpRolEmpresas("cdEmpresa").Value
                locPermissaoEmpresa(locConta).NaEmpresa = snpRolEmpresas("naEmpresa").Value
                locPermissaoEmpresa(locConta).stPermissao = "Não"
                snpRolEmpresas.MoveNext()
            Next
            grdPermissoesEmpresas.Rows = VB6ArrayMethods.UBound6(locPermissaoEmpresa, 1)
            grdPermissoesEmpresas.Refresh(0)
            snpRolEmpresas.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' ReDim to 0 keeps one unused slot, so UBound is 0 and the next ReDim Preserve creates slot 1.
    ''' </summary>
    Private Sub LimpaGrid()

        ReDim locPermissaoEmpresa(0)
        grdPermissoesEmpresas.Rows = 0
        grdPermissoesEmpresas.Refresh(0)

    End Sub

    ''' <summary>
    ''' Validates the typed code when the field loses focus and loads that user. It does nothing
    ''' when focus goes to a navigation button, because that button loads its own user.
    ''' </summary>
    Public Sub mskCdUsuario_Leave()

        Try

            If Me.Form.ActiveControl6 Is cmdProximoUsuario _
            Or Me.Form.ActiveControl6 Is cmdUsuarioAnterior _
            Or Me.Form.ActiveControl6 Is cmdPrimeiroUsuario _
            Or Me.Form.ActiveControl6 Is cmdUltimoUsuario Then
                Exit Sub
            End If
            If Not supValidaCampo(mskCdUsuario) Then
                Exit Sub
            End If
            ' Val returns 0 for blank or non-numeric text, so both checks catch a missing code.
            If mskCdUsuario.Text = "" Or Val(mskCdUsuario.Text) = 0 Then
                supSMsgBox("Informe o Código do Usuário!", vbExclamation)
                mskCdUsuario.Enabled = True
                supVoltaCampo(mskCdUsuario)
                Exit Sub
            End If
            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens snpUsuario over all users in code order; the result of the query is not checked.
    ''' </summary>
    Private Sub ReabreArquivo()

        glbSQL = "Select * from Usuario order by cdUsuario"
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, _
        glbPlataforma, snpUsuario) Then
        End If

    End Sub
    ''' <summary>
    ''' Opens snpPermissaoEmpresa with the current user's rows ordered by company code. It returns
    ''' -1 (VB True) on success and 0 when the query fails; LeituraPermissaoEmpresa reads the rows
    ''' and closes the recordset.
    ''' </summary>
    Private Function ReabrearquivoPermissaoEmpresa() As Short

        ReabrearquivoPermissaoEmpresa = -1
        glbSQL = "Select * from PermissaoEmpresa where CdUsuario = " & Val(mskCdUsuario.Text) & " order by CdEmpresa"
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, _
        glbPlataforma, snpPermissaoEmpresa) Then
            ReabrearquivoPermissaoEmpresa = False
        End If

    End Function

#Region "ControlArray Generated Code"
    ''' <summary>
    ''' The form passed in goes to the SUControlador base, and the class reaches it again through
    ''' Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Draws its cells through the Fetch handler from locPermissaoEmpresa, so it holds no data of
    ''' its own.
    ''' </summary>
    Public WithEvents grdPermissoesEmpresas As ISUGrid

    Public WithEvents mskCdUsuario As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents cmdPrimeiroUsuario As ISUCommandButton

    Public WithEvents cmdProximoUsuario As ISUCommandButton

    Public WithEvents cmdUltimoUsuario As ISUCommandButton

    Public WithEvents cmdUsuarioAnterior As ISUCommandButton
#End Region
End Class
