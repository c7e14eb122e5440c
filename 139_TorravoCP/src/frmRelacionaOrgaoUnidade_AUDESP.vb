' Lets the user assign a TCE code to each organ, unit and department row of PPAOrgaoUnidade and
' save it. Form_Activate loads, for each organ/unit/department, the rows of its latest revision
' before the end of the reference year into tabRelacionamento. The grid holds no data of its own:
' it reads cells through trgRelacionamento_Fetch and writes edits back through CellValidate. Grava
' then turns the array into one UPDATE per row inside a single transaction, logging each change.
' Form_Load marks the form so the first Form_Paint clears it once.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

#If (Not VERSAO = "S") Then
Partial Public Class frmRelacionaOrgaoUnidade_AUDESP

    ''' <summary>
    ''' One grid row; the first three fields plus dtExercicio identify the database row to update,
    ''' and only cdTCE is editable.
    ''' </summary>
    Friend Structure typRelacionamento
        Dim cdOrgao As Short
        Dim cdUnidade As Decimal
        Dim cdDepartamento As Integer
        Dim dsOrgaoUnidade As String
        Dim cdTCE As Integer
        Dim dtExercicio As Short
    End Structure

    ''' <summary>
    ''' Element 0 is a placeholder from ReDim(0), so real rows run from index 1 to UBound and map
    ''' one-to-one onto grid row numbers.
    ''' </summary>
    Private tabRelacionamento() As typRelacionamento
    Private snpOrgaoUnidade As DAORecordset
    ''' <summary>
    ''' Reference year that bounds which revision of each row is loaded.
    ''' </summary>
    Private glfAnoFinal As Short

    Private Sub Form_Activate()
        ReDim tabRelacionamento(0)

        glfAnoFinal = 0
        ' Precedence: the PPA's final year when a PPA is selected, otherwise the LDO reference
        ' year, otherwise the movement date's year.
        If glbDadosPPA.cdPPA > 0 Then
            glfAnoFinal = glbDadosPPA.DataFinal
        ElseIf glbDadosLDO.DtAnoReferencia > 0 Then
            glfAnoFinal = glbDadosLDO.DtAnoReferencia
        Else
            glfAnoFinal = Year(glbDtMovimento)
        End If

        '+----------------------------------------------------------+
        '| Leitura da data de inclusão mais atual do registro geral|
        '+---------------------------------------------------------+

        trgRelacionamento.Clear()

        glbSQL = "SELECT * " & _
                 "FROM  PPAOrgaoUnidade a "

        ' Keeps only rows whose dtalteracao equals the newest dtalteracao of the same
        ' organ/unit/department among cdChavePrimaria = 0 rows dated strictly before the end of
        ' glfAnoFinal.
        glbSQL = glbSQL & " WHERE  a.dtalteracao = (SELECT TOP 1 dtalteracao" & _
                          "                          From ppaorgaounidade" & _
                          "                          Where cdChavePrimaria = 0" & _
                          "                                 AND cdorgao = a.cdorgao" & _
                          "                                 AND cdunidade = a.cdunidade" & _
                          "                                 AND cddepartamento = a.cddepartamento" & _
                          "                                 AND dtalteracao < '12/31/" & glfAnoFinal & "'" & _
                          "                          ORDER  BY dtalteracao DESC)"

        glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento"
        ' On failure the grid stays cleared and the array stays empty, so Grava later reports an
        ' empty table.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.soSnapshotOpen, glbPlataforma, snpOrgaoUnidade) Then
            Exit Sub
        End If

        Do While Not snpOrgaoUnidade.EOF
            ' Grows the array by one per record, so UBound always points at the element being
            ' filled.
            ReDim Preserve tabRelacionamento(VB6ArrayMethods.UBound6(tabRelacionamento, 1) + 1)

            tabRelacionamento(VB6ArrayMethods.UBound6(tabRelacionamento, 1)).cdOrgao = snpOrgaoUnidade("cdOrgao").Value
            tabRelacionamento(VB6ArrayMethods.UBound6(tabRelacionamento, 1)).cdUnidade = snpOrgaoUnidade("cdUnidade").Value
            tabRelacionamento(VB6ArrayMethods.UBound6(tabRelacionamento, 1)).cdDepartamento = snpOrgaoUnidade("cdDepartamento").Value
            tabRelacionamento(VB6ArrayMethods.UBound6(tabRelacionamento, 1)).dsOrgaoUnidade = snpOrgaoUnidade("dsOrgaoUnidade").Value
            tabRelacionamento(VB6ArrayMethods.UBound6(tabRelacionamento, 1)).cdTCE = Val(snpOrgaoUnidade("cdTCE").Value)
            tabRelacionamento(VB6ArrayMethods.UBound6(tabRelacionamento, 1)).dtExercicio = Val(snpOrgaoUnidade("dtExercicio").Value)
            snpOrgaoUnidade.MoveNext()
        Loop
        snpOrgaoUnidade.Close()

        ' Row count equals UBound because index 0 is not displayed.
        trgRelacionamento.Rows = VB6ArrayMethods.UBound6(tabRelacionamento, 1)
        trgRelacionamento.RowIndex = 1
        trgRelacionamento.SetFocus()
        trgRelacionamento.Refresh(0)
        '+-----------------------------------------+
        '| Leitura do nome do departamento reduzido|
        '+-----------------------------------------+
        glbSQL = "SELECT dsDeptoReduzido FROM ParametrosOrcamento"
        glbSQL = glbSQL & " WHERE idUsaDepartamento = 'S'"
        ' This call passes no recordset variable, and the result is read from glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.soSnapshotOpen, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            ' Renames the department column header to the configured short name only when
            ' departments are enabled.
            trgRelacionamento.ColumnName(3) = glbSnapShot("dsDeptoReduzido").Value
            trgRelacionamento.Refresh(0)
        End If
        glbSnapShot.Close()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        VB6Methods.DoEvents6()

        If supPermiteGravacao(Me, False, True) Then
            On Error GoTo Aviso

            ' UBound below 1 means only the placeholder exists.
            If VB6ArrayMethods.UBound6(tabRelacionamento, 1) < 1 Then
                supSMsgBox("M9999 - Tabela Vazia!", vbInformation)
                supVoltaCampo(trgRelacionamento)
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            ' All updates and log entries share this transaction; any failure jumps to Aviso,
            ' which rolls all of them back.
            sugBeginTrans()
            SugBloqueiaAcessoMultiUsuario()

            Dim liCont As Integer
            For liCont = 1 To VB6ArrayMethods.UBound6(tabRelacionamento, 1)
                ' Rows with organ 0 are skipped.
                If tabRelacionamento(liCont).cdOrgao <> 0 Then
                    glbSQL = "UPDATE PPAOrgaoUnidade SET "
                    glbSQL = glbSQL & "cdTCE = " & tabRelacionamento(liCont).cdTCE
                    glbSQL = glbSQL & " WHERE cdOrgao = " & tabRelacionamento(liCont).cdOrgao
                    glbSQL = glbSQL & " AND cdUnidade = " & tabRelacionamento(liCont).cdUnidade
                    glbSQL = glbSQL & " AND cdDepartamento = " & tabRelacionamento(liCont).cdDepartamento
                    ' dtExercicio is part of the filter, so only rows of that loaded exercise
                    ' receive the new code.
                    glbSQL = glbSQL & " AND dtExercicio = " & tabRelacionamento(liCont).dtExercicio

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.soExecSQL, glbPlataforma) Then GoTo Aviso

                    glbServico = "Alteração"
                    glbFuncao = Me.Caption
                    glbServico = glbServico & ": Órgão:" & tabRelacionamento(liCont).cdOrgao & _
                                              " Unidade:" & tabRelacionamento(liCont).cdUnidade & _
                                              " Departameto:" & tabRelacionamento(liCont).cdDepartamento


                    ' One log entry of type A per updated row, describing the organ, unit and
                    ' department.
                    If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                        GoTo Aviso
                    End If

                End If
            Next

            ' Disabled before commit; CellValidate re-enables it on the next edit.
            sbbButtonBar.ButtonEnabled("Grava") = False

            sugCommitTrans()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supFechaForm()
        End If
        Exit Sub

Aviso:
        ' Rollback, message, then the form is cleared, discarding unsaved edits.
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)
    End Sub

    Private Sub Form_Load()

        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' Marker read by Form_Paint so the form is cleared only on its first paint.
        Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint()
        ' Clearing the tag makes later repaints skip the cleanup.
        If Tag = "#LIMPAR#" Then
            Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub


    ''' <summary>
    ''' Row is used directly as the array index; columns 1 to 5 map to organ, unit, department,
    ''' description and TCE code.
    ''' </summary>
    Private Sub trgRelacionamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgRelacionamento.Fetch
        Select Case Col
            Case 1
                Value = tabRelacionamento(Row).cdOrgao
            Case 2
                Value = tabRelacionamento(Row).cdUnidade
            Case 3
                Value = tabRelacionamento(Row).cdDepartamento
            Case 4
                Value = tabRelacionamento(Row).dsOrgaoUnidade
            Case 5
                Value = tabRelacionamento(Row).cdTCE
        End Select
    End Sub

    Private Sub trgRelacionamento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRelacionamento.CellValidate

        ' If field validation fails, the edit is not stored in the array.
        If Not supValidaCampo(trgRelacionamento) Then Exit Sub

        Select Case Col
            ' Only column 5 is written back; the string is converted implicitly to the integer
            ' field, and the save button is enabled.
            Case 5
                tabRelacionamento(Row).cdTCE = Value
                sbbButtonBar.ButtonEnabled("Grava") = True
        End Select
    End Sub

End Class
#End If
