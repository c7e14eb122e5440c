' Keeps the DORVOLIXRelacaoTipo table as a map from GrauDependencia codes to
' DORVOLIXTipoDependencia codes, edited through the grid trgVinculo. Leitura loads the type list
' into the grid's column 2 value list and builds locArray with one entry per degree. The grid's
' Fetch event reads cells from that array, while CellValidate and RowDelete write back into it.
' Grava and Exclui both begin by deleting every row of the link table inside a transaction, and
' Grava then inserts one row per degree that has a type; locControleAbandona carries the
' unsaved-changes flag that Limpa checks before reloading.
Option Explicit On

Imports SULibrary
Imports VBLibrary

''' <summary>
''' Links each dependant relationship degree (GrauDependencia) to an economic dependency type
''' (DORVOLIXTipoDependencia) through DORVOLIXRelacaoTipo, one grid row per degree.
''' </summary>
Public Class frmDORVOLIXTipoDependencia
    Inherits frmBase

    Dim LocCdMatricula As String 'código da matricula corrente

    Dim locLen As Short  'Tamanho máximo do Campo
    ''' <summary>
    ''' Index 0 is a placeholder that stays empty, and entries 1..n hold one degree each (campo1
    ''' description, campo2 chosen type code as text, campo3 degree code), so grid row numbers map
    ''' directly to array indexes.
    ''' </summary>
    Dim locArray() As typQualquer

    Dim locChama As String
    ''' <summary>
    ''' Set to -1 when a cell edit changed a value or a link was cleared, and to 0 after load, save
    ''' or delete; Limpa asks for confirmation only when it is -1.
    ''' </summary>
    Dim locControleAbandona As Short
    ''' <summary>
    ''' Row where focus last left the grid; Leitura sets it to 100 so that trgVinculo_Enter does not
    ''' reposition the cursor on first entry unless the grid has exactly 100 rows.
    ''' </summary>
    Dim locVolta As Short


    ''' <summary>
    ''' Outer recordset for the type list and degree list in Leitura; snpwk1 is the per-degree
    ''' lookup opened inside that loop.
    ''' </summary>
    Dim snpWork As DAORecordset
    Dim snpwk1 As DAORecordset
    ''' <summary>
    ''' Value-list position counter in Leitura, starting at 1 for the first type.
    ''' </summary>
    Dim i As Short

    Dim locOnPoint As Boolean
    Dim locConteudoAlterado As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try
            ' With no pending changes, saving is switched off before the form closes.
            If locControleAbandona = 0 Then
                sbbButtonBar.set_ButtonEnabled("Grava", False)
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Erro_Tratar

        ' Authorization is checked only after the user confirms, and the hourglass cursor has to
        ' be reset on every exit path.
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' Clears all links for every degree, not just the current row, so the form ends up
            ' with no type assigned to any degree.
            glbSQL = "DELETE from DORVOLIXRelacaoTipo"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                sbbButtonBar.set_ButtonEnabled("Exclui", False)
                sbbButtonBar.set_ButtonEnabled("Grava", False)

                ' Reloading after the commit rebuilds locArray from the emptied table, so every
                ' campo2 comes back blank.
                Limpa_form()
                Leitura()
                locControleAbandona = 0
            End If
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_Tratar:
        ' A result of 1 retries the failing statement; a result of 2 clears the form.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Erro_Tratar

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' Saving replaces the whole table: all links are deleted first, then one row is inserted
        ' per degree, inside the same transaction.
        glbSQL = "DELETE from DORVOLIXRelacaoTipo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            GoTo Erro_Tratar
        End If


        ' Index 0 is the empty placeholder, so its blank campo2 means it is skipped.
        For indice As Short = 0 To VB6ArrayMethods.UBound6(locArray, 1)
            If Trim(locArray(indice).campo2) <> "" Then

                glbSQL = "INSERT into DORVOLIXRelacaoTipo (cdRelacao,cdTipo) "
                ' Only the first three characters of campo2 are parsed, matching the "###" format
                ' used to show type codes; for example campo2 "12" gives Val("12") = 12, which is
                ' inserted as cdTipo next to the degree code from campo3.
                glbSQL = glbSQL & "Values (" & locArray(indice).campo3 & "," & CLng(Val(Mid(locArray(indice).campo2, 1, 3))) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                    GoTo Erro_Tratar
                End If
            End If
        Next indice

        supCommitTrans()
        sbbButtonBar.set_ButtonEnabled("Grava", False)
        VB6Methods.DoEvents6()
        ' Moves the current row back by one unless it is already the first row.
        If trgVinculo.RowIndex > 1 Then
            trgVinculo.RowIndex -= 1
        End If
        locControleAbandona = 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro_Tratar:
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            ' Grava is enabled and the flag is -1 only when an edit is pending, so only then does
            ' the user choose between discarding it and returning to the grid.
            If sbbButtonBar.get_ButtonEnabled("Grava") And locControleAbandona = -1 Then
                If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbYesNo + vbQuestion, 0) = vbYes Then
                    Limpa_form()
                    Leitura()
                Else
                    supVoltaCampo(trgVinculo)
                End If
            Else
                Limpa_form()
                Leitura()
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            ' The column 2 value list set here is the one Leitura fills with the type codes and
            ' descriptions.
            locChama = "5"
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)

            trgVinculo.VListColumn = 2
            trgVinculo.VListStyle = 17
            trgVinculo.Clear()


            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub Leitura()

        ' The array is reset before the grid is cleared, so a Fetch fired during Clear or Refresh
        ' reads only the empty placeholder.
        locArray = New typQualquer(0) {}
        trgVinculo.Clear()
        trgVinculo.Refresh(0)
        glbSQL = "Select * from DORVOLIXTipoDependencia order by cdDependencia"

        ' The rest runs only when the query opens; a failure leaves the grid empty with locArray
        ' holding only the placeholder.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpWork)) = 0 Then
            i = 1
            While Not snpWork.EOF
                ' Each value-list entry stores the bare code as its data and "code-description" as
                ' its display text, so picking an entry puts the code into the cell.
                trgVinculo.set_VListData(i, VB6Methods.Format6(snpWork("cdDependencia").Value, "###", 0, 0))
                trgVinculo.set_VListText(i, VB6Methods.Format6(snpWork("cdDependencia").Value, "###", 0, 0) & "-" & snpWork("dsDependencia").Value)
                i += 1
                snpWork.MoveNext()
            End While

            snpWork.Close()

            locArray = New typQualquer(0) {}
            glbSQL = "Select * from GrauDependencia order by CdGrauDependencia"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpWork)) = 0 Then
                Do While Not snpWork.EOF
                    ' Grows the array by one per degree, so after n degrees UBound is n and
                    ' entries 1..n are filled.
                    ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)

                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = snpWork("DsGrauDependencia").Value

                    glbSQL = "Select * from DORVOLIXRelacaoTipo Where cdRelacao = " & snpWork("CdGrauDependencia").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpwk1) Then
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = ""
                    Else
                        If Not snpwk1.EOF Then

                            ' Exclui is enabled as soon as any degree already has a link, subject
                            ' to the delete permission.
                            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
                            locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = VB6Methods.Format6(snpwk1("cdTipo").Value, "###", 0, 0)
                        Else
                            locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = ""
                        End If
                    End If

                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = snpWork("CdGrauDependencia").Value
                    snpwk1.Close()

                    snpWork.MoveNext()
                Loop
                snpWork.Close()

                ' Row count equals UBound, which counts the degrees because index 0 is unused.
                trgVinculo.Rows = VB6ArrayMethods.UBound6(locArray, 1)
                trgVinculo.Tag = Trim(VB6Methods.Str6(trgVinculo.RowIndex))
                trgVinculo.RowIndex = 1
                trgVinculo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgVinculo)
                trgVinculo.Refresh(0)

                locConteudoAlterado = False
                locVolta = 100
            End If
        End If
    End Sub

    Private Sub Limpa_form()

        Try
            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
            locControleAbandona = 0
            ReDim locArray(0)
            trgVinculo.Clear()
            trgVinculo.Refresh(0)

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the array with degree descriptions only, leaving campo2 and campo3 blank, and sets
    ''' the current row to 0 instead of 1.
    ''' </summary>
    Private Sub Limpa_form2()

        Try
            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
            locControleAbandona = 0
            ReDim locArray(0)

            trgVinculo.Clear()
            glbSQL = "Select * from GrauDependencia order by CdGrauDependencia"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpWork)) = 0 Then
                Do While Not snpWork.EOF
                    ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)

                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = snpWork("DsGrauDependencia").Value

                    snpWork.MoveNext()
                Loop
                snpWork.Close()

                trgVinculo.Rows = VB6ArrayMethods.UBound6(locArray, 1)
                trgVinculo.RowIndex = 0
                trgVinculo.Tag = Trim(VB6Methods.Str6(trgVinculo.RowIndex))
                trgVinculo.Refresh(0)

                locConteudoAlterado = False
                locVolta = 100
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_click() Handles trgVinculo.Click

        Try
            ' Column 2 is the only column whose value is stored, so a click always moves the
            ' cursor to it.
            trgVinculo.ColumnIndex = 2

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub trgVinculo_ColumnChange() Handles trgVinculo.ColumnChange

        Try
            Select Case trgVinculo.ColumnIndex
                Case 1
                    trgVinculo.HelpContextID = 0
                Case 2
                    trgVinculo.HelpContextID = 532010
            End Select

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clears only the type for that degree and leaves the row in place, because the grid rows
    ''' mirror the degree list; the pending-change flag makes Limpa ask before discarding.
    ''' </summary>
    Private Sub trgVinculo_RowDelete(ByVal Row As Integer) Handles trgVinculo.RowDelete

        Try
            locArray(Row).campo2 = ""
            trgVinculo.Refresh(0)
            locControleAbandona = -1
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The grid asks for each cell here instead of holding its own data; column 1 shows the trimmed
    ''' degree description and column 2 the stored type code.
    ''' </summary>
    Private Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch

        Try
            Select Case col

                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
            End Select
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_Enter() Handles trgVinculo.Enter
        Try
            ' When focus last left on the final row, entering again jumps back to row 1; when it
            ' left at 0, entering goes to the last row's last editable column.
            If locVolta = VB6ArrayMethods.UBound6(locArray, 1) Then
                trgVinculo.RowIndex = 1
                locVolta = 1
                trgVinculo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgVinculo)
            ElseIf Val(locVolta) = 0 Then
                trgVinculo.RowIndex = VB6ArrayMethods.UBound6(locArray, 1)
                ' Stores a Boolean in a Short: with a single row it becomes -1, otherwise 0, so
                ' the next entry with several rows takes the same branch again.
                locVolta = (1 = VB6ArrayMethods.UBound6(locArray, 1))
                trgVinculo.ColumnIndex = supTGRetornaUltimaColunaEditavel(trgVinculo)
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Try
            If Not supValidaCampo(trgVinculo) Then Exit Sub

            ' Runs only after the grid passes validation, recording the row that trgVinculo_Enter
            ' compares on the next entry.
            locVolta = CShort(trgVinculo.RowIndex)

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate

        Try
            If Not supValidaCampo(trgVinculo) Then Exit Sub
            locOnPoint = False

            Select Case col

                Case 2


                    sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))

                    ' The result of this call is read from glbSnapShot, and Exclui is enabled only
                    ' when the link table already holds at least one row.
                    glbSQL = "Select top 1 * from DORVOLIXRelacaoTipo "
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma)
                    If Not glbSnapShot.EOF Then sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))

                    ' CShort of True is -1 and of False is 0, so the flag becomes -1 only when the
                    ' new value differs from the stored one; re-entering the same value sets it
                    ' back to 0.
                    locConteudoAlterado = (locArray(Row).campo2 <> Value)

                    '207 - Define se o conteúdo é alterado na rotina 
                    locControleAbandona = CShort(locConteudoAlterado)

                    'Coloca o dado na posição no array
                    locArray(Row).campo2 = Value
            End Select
            trgVinculo.RefreshRow = 0
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
