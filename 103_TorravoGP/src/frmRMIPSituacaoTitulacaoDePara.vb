' Maps each education level in GrauInstrucao to a situation code from RMIP_Situacao and stores the
' pairs in RMIP_Situacao_Escolaridade_GP. Leitura builds a 1-based array of level code, level
' description and mapped code, and the virtual grid reads it through Fetch. The grid writes edits
' back through CellValidate, and column 3 offers the RMIP_Situacao list loaded by
' subLoadVListGrid. Grava replaces the whole mapping table inside a transaction. Exclui empties
' that table and then reloads.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class frmRMIPSituacaoTitulacaoDePara
    Inherits frmBase

    ''' <summary>
    ''' One entry per GrauInstrucao row: campo1 is its code, campo2 its description and campo3 the
    ''' mapped cdSituacao, or empty when there is none. Index 0 is never filled, so grid row N reads
    ''' entry N.
    ''' </summary>
    Private locRegSituacaoTitulacao() As typQualquer
    '
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
       On Error GoTo Erro_sbbButtonBar_Exclui
        'FMT-009-Perguntar: Confirma a exclusão do registro ?
        If supFMsgBox("Confirma a exclusão ?", 36, 0) = vbYes Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Authorization is checked only after the user confirms. If it is refused, the routine
            ' leaves before any transaction starts.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The DELETE below has no WHERE clause, so it removes every mapping and not only the
            ' selected row.
            Call supBeginTrans()

            'TMTMQUA-A6_7-Exclui de registros desatualizados
            'SUGESTAO Delecao em cascata
            glbSQL = "DELETE from RMIP_Situacao_Escolaridade_GP"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SO_LEITURA, glbPlataforma) Then
                Call supRollback()
            Else
                Call supCommitTrans()
            End If

            ' Rereads the grid, so all levels now show a blank mapped code.
            Call Leitura()

        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_sbbButtonBar_Exclui:
        Select Case supVerificaErro(Err)
            Case 1
                ' When supVerificaErro returns 1, Resume runs the failing statement again. When it
                ' returns 2, the form is cleared.
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
        Exit Sub
    End Sub
    '
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim locI As Short

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ''TMTMQUA-A6
        On Error GoTo Erro_sbbButtonBar_Grava

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Saving works as delete-all then reinsert, so a level whose code was blanked ends up with
        ' no row at all.
        Call supBeginTrans()
        'TMTMQUA-A6_3-Limpa registros desatualizados
        glbSQL = "DELETE from RMIP_Situacao_Escolaridade_GP"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SO_LEITURA, glbPlataforma) Then
            GoTo Erro_sbbButtonBar_Grava
        End If
        'TMTMQUA-A6_5-Grava registro atualizados
        For locI = 1 To VB6ArrayMethods.UBound6(locRegSituacaoTitulacao, 1)
            If Trim(locRegSituacaoTitulacao(locI).campo3) <> "" Then
                ' A non-numeric code stops the loop and leaves through the error handler, so later
                ' rows are not inserted.
                If Not IsNumeric(locRegSituacaoTitulacao(locI).campo3) Then
                    GoTo Erro_sbbButtonBar_Grava
                End If
                glbSQL = "INSERT into RMIP_Situacao_Escolaridade_GP (cdSituacaoGP, cdSituacao) "
                ' Both values are placed straight into the SQL text. For campo1 = 2 and campo3 =
                ' 7, the result is "Values (2,7)".
                glbSQL = glbSQL & "Values (" & locRegSituacaoTitulacao(locI).campo1 & "," & locRegSituacaoTitulacao(locI).campo3 & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SO_LEITURA, glbPlataforma) Then
                    GoTo Erro_sbbButtonBar_Grava
                End If
            End If
        Next

        Call supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Grava stays disabled until a grid click marks the form as edited again.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

Erro_sbbButtonBar_Grava:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
        Exit Sub
    End Sub
    '
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subLoadVListGrid()
        Dim rsGrade As DAORecordset
        ' Loads the value list for column 3. Each item stores cdSituacao as its data and shows
        ' "code - description", for example "5 - " followed by dsSituacao.
        If supCreateRecordset("select * from RMIP_Situacao", 0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              DINAMICO,
                              glbPlataforma, rsGrade) = True Then
            If rsGrade.RecordCount > 0 Then
                ' Value-list positions start at 1, because intLinha is incremented before its
                ' first use.
                Dim intLinha As Short = 0
                rsGrade.MoveFirst()
                While Not rsGrade.EOF
                    intLinha += 1
                    trgSituacaoTitulacaoDePara.VListData(intLinha) = rsGrade("cdSituacao").Value
                    trgSituacaoTitulacaoDePara.VListText(intLinha) = CStr(rsGrade("cdSituacao").Value) & " - " & CStr(rsGrade("dsSituacao").Value)
                    rsGrade.MoveNext()
                End While
            End If
        End If
    End Sub

    '
    Private Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me)

            ' Column 3, the mapped code, is the column that gets the value list.
            trgSituacaoTitulacaoDePara.VListColumn = 3
            trgSituacaoTitulacaoDePara.VListStyle = 17

            ' The value list is filled before Leitura, so it is ready when the grid first fetches
            ' rows.
            subLoadVListGrid()
            Call Leitura()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub
    '
    Private Sub Leitura()

        Dim rsTitulacao As DAORecordset

        If supCreateRecordset("select * from GrauInstrucao", 0, glbDatabase, glbDataBaseODBC, DINAMICO, glbPlataforma, rsTitulacao) = True Then
            ' Resets the array to the single unused slot 0, which drops any earlier reading and
            ' unsaved edits.
            ReDim locRegSituacaoTitulacao(0)

            If rsTitulacao.RecordCount > 0 Then
                rsTitulacao.MoveFirst()

                Do While Not rsTitulacao.EOF
                    ' Grows the array by one for each level. The third record lands at index 3,
                    ' and UBound becomes 3.
                    ReDim Preserve locRegSituacaoTitulacao(VB6ArrayMethods.UBound6(locRegSituacaoTitulacao, 1) + 1)
                    locRegSituacaoTitulacao(VB6ArrayMethods.UBound6(locRegSituacaoTitulacao, 1)).campo1 = rsTitulacao("CdGrauInstrucao").Value
                    locRegSituacaoTitulacao(VB6ArrayMethods.UBound6(locRegSituacaoTitulacao, 1)).campo2 = rsTitulacao("DsGrauInstrucao").Value
                    glbSQL = "Select * from RMIP_Situacao_Escolaridade_GP Where cdSituacaoGP = " & rsTitulacao("CdGrauInstrucao").Value
                    ' The lookup query without a recordset argument puts its result in
                    ' glbSnapShot, which is read next. If the query fails, Saida skips the grid
                    ' refresh and the button updates, leaving the array partly built.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DINAMICO, glbPlataforma) Then
                        GoTo Saida
                    End If

                    If glbSnapShot.EOF = False Then
                        ' With no mapping row, campo3 stays empty and the grid shows a blank code.
                        locRegSituacaoTitulacao(VB6ArrayMethods.UBound6(locRegSituacaoTitulacao, 1)).campo3 = glbSnapShot("cdSituacao").Value
                    End If
                    ' glbSnapShot is closed each time because the next level's lookup reuses it.
                    glbSnapShot.Close()
                    rsTitulacao.MoveNext()
                Loop
            End If

            trgSituacaoTitulacaoDePara.Clear()

            ' The row count equals UBound, matching the 1-based entries. No levels gives 0 rows.
            trgSituacaoTitulacaoDePara.Rows = VB6ArrayMethods.UBound6(locRegSituacaoTitulacao, 1)
            'SUGESTÃO 6.2
            trgSituacaoTitulacaoDePara.Refresh(0)
            trgSituacaoTitulacaoDePara.RowIndex = 1

            ' Button states come from the permission checks only after a successful read.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        End If
Saida:
    End Sub
    '
    Private Sub Limpa_form()

        Try
            ' Both buttons stay disabled if Leitura cannot open GrauInstrucao, because only a
            ' successful read turns them back on.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            Call Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    '
    Private Sub trgSituacaoTitulacaoDePara_Click() Handles trgSituacaoTitulacaoDePara.Click
        Try
            ' Moves focus to column 3, the only column that is saved. Any click enables Grava,
            ' whether or not a value changed.
            trgSituacaoTitulacaoDePara.ColumnIndex = 3

            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub trgSituacaoTitulacaoDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSituacaoTitulacaoDePara.Fetch
        Try
            '
            Select Case col
                Case 1
                    ' Row is used directly as the array index, which relies on the 1-based layout
                    ' set up in Leitura.
                    Value = locRegSituacaoTitulacao(Row).campo1
                Case 2
                    Value = locRegSituacaoTitulacao(Row).campo2
                Case 3
                    Value = locRegSituacaoTitulacao(Row).campo3
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    '
    Private Sub trgSituacaoTitulacaoDePara_Leave() Handles trgSituacaoTitulacaoDePara.Leave
        Try
            ' When supTGLostFocus returns 1, focus is sent back to the grid before supValidaCampo
            ' runs.
            If supTGLostFocus(trgSituacaoTitulacaoDePara) = 1 Then
                supVoltaCampo(trgSituacaoTitulacaoDePara)
            End If
            supValidaCampo(trgSituacaoTitulacaoDePara)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub trgSituacaoTitulacaoDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSituacaoTitulacaoDePara.CellValidate
        Try
            ' The typed value is stored unchecked. Its numeric check happens only in Grava. The
            ' refresh then makes Fetch show the stored text.
            locRegSituacaoTitulacao(Row).campo3 = Value
            trgSituacaoTitulacaoDePara.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    '
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
