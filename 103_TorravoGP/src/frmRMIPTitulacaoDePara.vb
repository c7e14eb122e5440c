' Maps each GrauInstrucao row from the main database to an RMIP_Titulacao code and keeps those
' pairs in RMIP_Titulacao_Escolaridade_GP in the company database. Leitura fills locRegTitulacao
' and sizes the grid. The grid then pulls cell text through the Fetch event and pushes column 3
' edits back through CellValidate. Grava rewrites the whole mapping table inside one transaction,
' and Exclui empties it. Form_Load must load the column 3 value list before Leitura runs.
Imports SUControls.SUGrid
Imports SUControls.SUButtonBar
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Friend Class frmRMIPTitulacaoDePara

    ''' <summary>
    ''' Backing rows for the grid, indexed by grid row. Element 0 stays empty, campo1 holds
    ''' CdGrauInstrucao, campo2 holds DsGrauInstrucao, and campo3 holds the mapped cdTitulacao or
    ''' blank.
    ''' </summary>
    Dim locRegTitulacao() As typQualquer

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Trata_Erro

        ' The values follow the VB MsgBox codes: 36 asks Yes/No with a question icon, and 6 means
        ' Yes. Mouse pointer 11 is the hourglass.
        If supFMsgBox("Confirma a exclusão ?", 36, 0) = 6 Then
            Screen6.MousePointer = 11
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If
            supBeginTrans()
            glbSQL = "DELETE from RMIP_Titulacao_Escolaridade_GP"
            ' The DELETE has no WHERE, so every mapping is removed. Leitura reloads the grid
            ' whether the delete committed or rolled back.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            Leitura()
        End If

        Screen6.MousePointer = 0
        Exit Sub

Trata_Erro:
        ' A result of 1 retries the failing statement through Resume, and 2 clears the form. The
        ' pointer reset above is skipped on this path.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Saving replaces the table wholesale: it deletes every row, then inserts one row per grid row
    ''' that has a non-blank campo3.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim count As Short
        Screen6.MousePointer = 11
        On Error GoTo Trata_Erro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        supBeginTrans()
        glbSQL = "DELETE from RMIP_Titulacao_Escolaridade_GP"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo Trata_Erro
        End If


        ' Starts at 1 because element 0 is a placeholder. For example, three GrauInstrucao rows
        ' give a UBound of 3. A row whose campo3 is only spaces is skipped and ends up with no
        ' mapping.
        For count = 1 To UBound6(locRegTitulacao, 1)
            If Trim(locRegTitulacao(count).campo3) <> "" Then
                glbSQL = "INSERT into RMIP_Titulacao_Escolaridade_GP (cdTitulacaoGP, cdTitulacao) "
                ' CLng raises an error on non-numeric text, which goes to Trata_Erro. For example,
                ' campo1 5 with campo3 "12" builds "Values (5,12)".
                glbSQL = glbSQL & "Values (" & locRegTitulacao(count).campo1 & "," & CLng(locRegTitulacao(count).campo3) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    GoTo Trata_Erro
                End If
            End If
        Next count
        supCommitTrans()
        Screen6.MousePointer = 0
        ' Grava stays disabled until a grid click turns it back on.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub

Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = 0
        End Select
        Exit Sub
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Numbers the list entries from 1. The data is cdTitulacao, and a code 4 with description X
    ''' shows as "4 - X".
    ''' </summary>
    Private Sub subLoadVListGrid()
        Dim rsVList As DAORecordset
        Dim conteudoDoVList As Short = 0
        If Not supCreateRecordset("select * from RMIP_Titulacao", 0,
                                [glbDataBaseEmpresa],
                                [glbDatabaseEmpresaODBC], CType(2, TipoRecordset), [glbPlataforma], rsVList) Then Exit Sub

        If rsVList.RecordCount > 0 Then
            rsVList.MoveFirst()
            Do While Not rsVList.EOF
                conteudoDoVList += 1S
                trgTitulacaoDePara.VListData(conteudoDoVList) = rsVList("cdTitulacao").Value
                trgTitulacaoDePara.VListText(conteudoDoVList) = CStr(rsVList("cdTitulacao").Value) & " - " & CStr(rsVList("dsTitulacao").Value)
                rsVList.MoveNext()
            Loop
        End If
    End Sub

    Private Sub Form_Load()
        Try
            Screen6.MousePointer = 11
            ajustaPropriedadesPadrao(Me)
            ' The drop-down list is attached to column 3, the mapped-code column edited by users.
            trgTitulacaoDePara.VListColumn = 3
            trgTitulacaoDePara.VListStyle = 17
            subLoadVListGrid()
            Leitura()
            Screen6.MousePointer = 0
        Catch

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub


    ''' <summary>
    ''' Runs one mapping query per GrauInstrucao record.
    ''' </summary>
    Private Sub Leitura()
        Dim rsSQLVoltariam As DAORecordset

        If Not supCreateRecordset("select * from GrauInstrucao", 0,
                                [glbDatabase],
                                [glbDataBaseODBC], CType(2, TipoRecordset), [glbPlataforma], rsSQLVoltariam) Then Exit Sub

        ' Discards the previous rows, leaving only the empty element 0.
        ReDim locRegTitulacao(0)
        If rsSQLVoltariam.RecordCount > 0 Then
            rsSQLVoltariam.MoveFirst()
            While Not rsSQLVoltariam.EOF

                ' Grows the array by one, so UBound then points at the new element filled by the
                ' next lines.
                ReDim Preserve locRegTitulacao(UBound6(locRegTitulacao, 1) + 1)
                locRegTitulacao(UBound6(locRegTitulacao, 1)).campo1 = rsSQLVoltariam("CdGrauInstrucao").Value
                locRegTitulacao(UBound6(locRegTitulacao, 1)).campo2 = rsSQLVoltariam("DsGrauInstrucao").Value
                glbSQL = "Select * from RMIP_Titulacao_Escolaridade_GP Where cdTitulacaoGP = " & rsSQLVoltariam("CdGrauInstrucao").Value
                ' No recordset is passed here, and the result is read from glbSnapShot. A failure
                ' exits before the grid and buttons are refreshed.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                    Exit Sub
                End If

                ' Only the first matching mapping is used. With no match, campo3 stays blank.
                If Not glbSnapShot.EOF Then
                    locRegTitulacao(UBound6(locRegTitulacao, 1)).campo3 = glbSnapShot("cdTitulacao").Value
                End If
                glbSnapShot.Close()
                rsSQLVoltariam.MoveNext()
            End While
        End If

        trgTitulacaoDePara.Clear()

        ' The row count equals UBound because element 0 is not shown as a row.
        trgTitulacaoDePara.Rows = UBound6(locRegTitulacao, 1)
        trgTitulacaoDePara.Refresh(0)
        trgTitulacaoDePara.RowIndex = 1

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    End Sub


    ''' <summary>
    ''' Leitura re-enables the buttons according to permissions. The disabled state set here
    ''' therefore remains only if Leitura exits early.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            Leitura()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub trgTitulacaoDePara_Click() Handles trgTitulacaoDePara.Click
        Try
            ' Moves editing to column 3, the only column whose edits reach locRegTitulacao
            ' meaningfully.
            trgTitulacaoDePara.ColumnIndex = 3
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Row indexes locRegTitulacao directly. Any other column leaves Value unchanged.
    ''' </summary>
    Private Sub trgTitulacaoDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTitulacaoDePara.Fetch

        Try
            Select Case col
                Case 1
                    Value = locRegTitulacao(Row).campo1
                Case 2
                    Value = locRegTitulacao(Row).campo2
                Case 3
                    Value = locRegTitulacao(Row).campo3

            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgTitulacaoDePara_Leave() Handles trgTitulacaoDePara.Leave
        Try
            ' When supTGLostFocus returns 1, focus goes back to the grid cell before validation.
            If supTGLostFocus(trgTitulacaoDePara) = 1 Then
                supVoltaCampo(trgTitulacaoDePara)
            End If
            supValidaCampo(trgTitulacaoDePara)
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgTitulacaoDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTitulacaoDePara.CellValidate

        Try
            ' The value is stored in campo3 whatever col is. Non-numeric text is only caught later
            ' by CLng in Grava.
            locRegTitulacao(Row).campo3 = Value
            trgTitulacaoDePara.Refresh(0)
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
