' Maintains a Sim/Não flag for each company type. leitura loads every TipoEmpresa row into
' locArray and takes each flag from SiprevTipoEmpresaTS. The trgEstadoCivil grid reads that array
' through its Fetch event. Edits in column 3 are checked in CellValidate and written straight into
' locArray, which holds all pending changes until Grava runs. Grava and Exclui both begin by
' deleting every SiprevTipoEmpresaTS row inside a transaction: Grava then reinserts one row per
' non-blank flag, and Exclui reloads the grid.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants

Friend Class frmSiprevTipoEmpresa
    Inherits frmBase


    Private locCdMatricula As String
    Private locLen As Short
    ''' <summary>
    ''' Slot 0 is an empty placeholder from ReDim locArray(0), and real entries occupy 1 to UBound,
    ''' matching grid rows since row 0 is the title. campo1 holds cdTipoEmpresa, campo2 holds
    ''' dsTipoEmpresa, and campo3 holds "S", "N", or "" when no SiprevTipoEmpresaTS row exists.
    ''' </summary>
    Private locArray() As typQualquer
    ''' <summary>
    ''' Grid column that had focus before a click, restored by ClickOnPoint once it finishes.
    ''' </summary>
    Private locColunaFocu As Short
    ''' <summary>
    ''' Taken from the clicked column only on the first header click, while it is still 0.
    ''' </summary>
    Private locColunaAnt As Short
    Private locColuna As Short

    ''' <summary>
    ''' Column of the latest header click, written by ClickOnPoint before leitura reloads.
    ''' </summary>
    Private locColunaF As Short

    Dim Coluna As Short

    ''' <summary>
    ''' Removes every flag at once, because the DELETE has no WHERE clause. A True result from
    ''' supCreateRecordset is rolled back here. On success leitura reloads, so every row shows a
    ''' blank flag.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo trata

        If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo) = vbYes Then

            Screen6.MousePointer = vbHourglass

            'Verifica se o usuario tem autorizacao para executar a funcao.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE from SiprevTipoEmpresaTS "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then
                supRollback()
                Exit Sub
            Else
                supCommitTrans()
            End If

            leitura()
        End If

        Screen6.MousePointer = vbDefault

        Exit Sub
trata:
        ' A result of 1 retries the failing statement with Resume, and 2 clears the form through
        ' supLimpaForm and leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(CType(Me, Form))
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Saves by replacing the whole table inside one transaction: it deletes all rows, then inserts
    ''' one row per type whose flag is not blank.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim locI As Short
        Dim ja As Boolean

        Screen6.MousePointer = vbHourglass

        On Error GoTo trata

        'Verifica se o usuario tem autorizacao para executar a funcao.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If


        ' Checks the single 'Sim' rule again before any database change. Example: flags S, N, S at
        ' indexes 1 to 3 set ja at index 1 and stop at index 3 with the warning, leaving the table
        ' untouched.
        ja = False
        For locI = 1 To UBound(locArray)

            If locArray(locI).campo3 = "S" Then

                If Not ja Then
                    ja = True
                Else
                    supSMsgBox("Somente 1 opção poderá ter o valor 'Sim'!", vbExclamation)
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If
            End If

        Next

        supBeginTrans()

        glbSQL = "DELETE from SiprevTipoEmpresaTS "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then
        Else

            ' Starting at 0 includes the placeholder slot, and its blank campo3 makes the Trim
            ' test skip it. Example: flags S, N, "" produce two INSERTs and give the third type no
            ' row, which leitura later reads back as blank.
            For locI = 0 To UBound(locArray)

                If Trim(locArray(locI).campo3) <> "" Then

                    glbSQL = "INSERT into SiprevTipoEmpresaTS  (cdTipoEmpresaTS,dsTipoServico) "


                    ' cdTipoEmpresaTS is concatenated unquoted as a number. dsTipoServico receives
                    ' only the uppercased first character of the flag, inside double quotes.
                    glbSQL = glbSQL & "Values (" & locArray(locI).campo1 & _
                           ",""" & supDuplicaAspas(If(IsNull(locArray(locI).campo3), " ", UCase(Mid(locArray(locI).campo3, 1, 1)))) & """)"

                    ' A failed insert jumps to the handler and skips the commit.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then
                        GoTo trata
                    End If

                End If

            Next

            supCommitTrans()


            Screen6.MousePointer = vbDefault
            ' Grava stays disabled until the next grid click marks the form as changed.
            sbbButtonBar.ButtonEnabled("Grava") = False

        End If

        Exit Sub
trata:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Clears by reloading from the database, which discards any unsaved edits held in locArray.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Limpa_form()

            Screen6.MousePointer = vbDefault

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 3 becomes a value list that stores S or N and shows Sim or Não, so CellValidate and
    ''' Grava see only those codes.
    ''' </summary>
    Private Sub Form_Load()

        Try

            Screen6.MousePointer = vbHourglass

            Call ajustaPropriedadesPadrao(CType(Me, VB6Form))

            trgEstadoCivil.VListColumn = 3
            trgEstadoCivil.VListStyle = 17
            trgEstadoCivil.VListData(1) = "S"
            trgEstadoCivil.VListText(1) = "Sim"
            trgEstadoCivil.VListData(2) = "N"
            trgEstadoCivil.VListText(2) = "Não"

            trgEstadoCivil.Refresh()

            leitura()

            Screen6.MousePointer = vbDefault

        Catch ex As System.Exception
            supTrataErro(Err)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    ''' <summary>
    ''' Rebuilds locArray from TipoEmpresa in code order, then sets the grid's row count so Fetch
    ''' can read cells on demand. A failed outer query leaves locArray and the grid unchanged. An
    ''' empty result leaves only the placeholder slot and exits before the grid is refreshed.
    ''' </summary>
    Private Sub leitura(Optional ByVal volta As Boolean = False)
        Dim SnapShot As VBLibrary.DAORecordset

        'demarca qual é o botao ativo da barra
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(CType(Me, Form), False)

        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(CType(Me, Form), False)

        glbSQL = "Select * from TipoEmpresa order by cdTipoEmpresa"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnapShot) Then Exit Sub

        ReDim locArray(0)

        If SnapShot.EOF Then

            Exit Sub

        End If

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(CType(Me, Form), False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(CType(Me, Form), False)

        Do While Not SnapShot.EOF

            ReDim Preserve locArray(UBound(locArray) + 1)

            locArray(UBound(locArray)).campo1 = SnapShot("cdTipoEmpresa").Value
            locArray(UBound(locArray)).campo2 = SnapShot("dsTipoEmpresa").Value

            ' One lookup per type. This call passes no recordset, so its result is read from
            ' glbSnapShot, which is closed after each row.
            glbSQL = "Select * from SiprevTipoEmpresaTS  Where cdTipoEmpresaTS = " & SnapShot("cdTipoEmpresa").Value

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                locArray(UBound(locArray)).campo3 = ""
            Else

                If glbSnapShot.EOF Then

                    locArray(UBound(locArray)).campo3 = ""

                Else

                    ' Any stored value other than "S" is shown as "N". A missing row or a failed
                    ' query gives a blank flag.
                    If glbSnapShot("dsTipoServico").Value = "S" Then
                        locArray(UBound(locArray)).campo3 = "S"
                    Else
                        locArray(UBound(locArray)).campo3 = "N"
                    End If

                End If

            End If

            glbSnapShot.Close()


            SnapShot.MoveNext()

        Loop


        trgEstadoCivil.Clear()
        ' Rows equals the number of real entries and excludes slot 0.
        trgEstadoCivil.Rows = UBound(locArray)
        trgEstadoCivil.Refresh()

    End Sub

    Private Sub Limpa_form()

        Try

            ' leitura recomputes both buttons from the permission checks right after this.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            leitura(True)

        Catch ex As System.Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Any click on the grid enables Grava and moves the cursor to the flag column.
    ''' </summary>
    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click

        Try

            trgEstadoCivil.ColumnIndex = 3
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As System.Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' A header click (row 0) with more than one entry records the column and reloads the data.
    ''' Focus sits on column 0 during the work, then returns to locColunaFocu, or to column 3 if
    ''' none was saved.
    ''' </summary>
    Private Sub trgEstadoCivil_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgEstadoCivil.ClickOnPoint

        Try

            If UBound(locArray) = 0 Then Exit Sub

            If trgEstadoCivil.ColumnIndex > 0 Then locColunaFocu = CShort(trgEstadoCivil.ColumnIndex)
            trgEstadoCivil.ColumnIndex = 0
            Coluna = col

            locColuna = Coluna

            Select Case CShort(Row)
                Case 0 ' TITULO

                    If UBound(locArray) > 1 Then

                        Screen6.MousePointer = vbHourglass

                        If Val(locColunaAnt) = 0 Then locColunaAnt = locColuna

                        locColunaF = Coluna

                        leitura()

                        Screen6.MousePointer = vbDefault
                    End If

            End Select

            trgEstadoCivil.ColumnIndex = locColunaFocu

            If trgEstadoCivil.ColumnIndex = 0 Then
                trgEstadoCivil.ColumnIndex = 3

            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Virtual-mode read: the grid asks for each cell, and columns 1 to 3 map to campo1 to campo3,
    ''' while other columns leave Value unchanged.
    ''' </summary>
    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch

        Try

            Select Case col
                Case 1
                    Value = locArray(Row).campo1
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A result of 1 from supTGLostFocus sends focus back to the grid before supValidaCampo runs.
    ''' </summary>
    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave

        Try

            If supTGLostFocus(CType(trgEstadoCivil, Object)) = 1 Then supVoltaCampo(CType(trgEstadoCivil, Object))
            supValidaCampo(CType(trgEstadoCivil, Object))

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rejects a new "S" if any entry already holds "S" and cancels the edit; otherwise it stores
    ''' the value in locArray for Grava to write. Example: with S at row 2, choosing Sim on row 4 is
    ''' cancelled, but choosing Não on row 2 is accepted and frees the 'Sim'.
    ''' </summary>
    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate
        Dim i As Short

        Try

            Select Case col
                Case 3
                    For i = 1 To UBound(locArray)
                        If locArray(i).campo3 = Value And Value = "S" Then
                            supSMsgBox("Somente 1 opção poderá ter o valor 'Sim'!", vbInformation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    locArray(Row).campo3 = Value
            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
