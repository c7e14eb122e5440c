' Maintains the mapping of ten local relationship-start motive codes, numbered 1 to 10, to SIPREV
' codes stored in table SiprevMotivoInicioRelDep, edited through the grid trgFimDependencia.
' leitura loads the table into locArray, and the grid reads that array through its Fetch event and
' writes back to it through CellValidate. Grava replaces the whole table with the nonzero array
' entries, and Exclui empties the table. All of these routines share locArray and the field
' counter locContador, so leitura has to run before the grid is drawn.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBRUN = VBLibrary.VBRUN

Friend Class frmSiprevMotivoInicioRelDependencia
    Inherits frmBase

    Dim locCdMatricula As String
    Dim locLen As Short
    Dim locContador As Short
    Dim locValor As Short
    Dim LocLotacao As String
    ''' <summary>
    ''' Holds one entry per local code, from index 1 to 10: campo1 is the local code and campo2 is
    ''' the SIPREV code as text, where "0" means no mapping. Index 0 is never filled.
    ''' </summary>
    Dim locArray() As typQualquer

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Trata_Erro

        If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' Deletes every row of the table, not just the selected one, and leitura then shows
            ' all ten codes as "0".
            glbSQL = "DELETE from SiprevMotivoInicioRelDep"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_Comando, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If

            ' Sets the row to 0 and stores its text "0" in Tag before moving to the first row.
            trgFimDependencia.RowIndex = 0
            trgFimDependencia.Tag = Trim(Str6(trgFimDependencia.RowIndex))
            trgFimDependencia.RowIndex = 1
            trgFimDependencia.Refresh(0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            leitura()


        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        ' A result of 1 retries the failing statement with Resume. A result of 2 clears the form,
        ' and any other result ends the sub without a message.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim locLotacaoDe, locLotacaoAte As String

        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' The delete is committed in its own transaction before the inserts start, so the rollback
        ' at Desfaz undoes only the inserts.
        glbSQL = "DELETE from SiprevMotivoInicioRelDep"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_Comando, glbPlataforma) Then
            Exit Sub
        End If

        supCommitTrans()

        supBeginTrans()

        For locContador = 1 To 10

            ' Val turns non-numeric or empty text into 0, so that row is skipped and nothing is
            ' stored for that local code.
            locValor = Val(locArray(locContador).campo2)

            If locValor = 0 Then GoTo pulaGrava

            glbSQL = "INSERT into SiprevMotivoInicioRelDep (CdMotivoInicioRelDep, cdMotivoInicioRelDepSIPREV) "
            ' For example, row 3 with campo2 "12" produces "Values (3,12)".
            glbSQL = glbSQL & "Values (" & CInt(Val(locArray(locContador).campo1)) & "," & locValor & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_Comando, glbPlataforma) Then
                GoTo Desfaz
            End If

pulaGrava:
        Next

        '-- Tudo OK
        supCommitTrans()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Disables saving until a grid click enables it again.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

Desfaz:

        '-- Desfaz Transacoes
        supRollback()

        Exit Sub

Trata_Erro:

        ' Unlike Exclui, any result other than 1 or 2 falls through to supTrataErro.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa


        On Error GoTo Trata_Erro

        DoEvents6()

        If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
            ' The grid is cleared and reloaded only on confirmation, but the reset to the first
            ' row below runs in either case.
            trgFimDependencia.Clear()
            leitura()
        End If

        trgFimDependencia.RowIndex = 0
        trgFimDependencia.Tag = Trim(Str6(trgFimDependencia.RowIndex))
        trgFimDependencia.RowIndex = 1
        trgFimDependencia.Refresh(0)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Load()

        On Error GoTo Trata_Erro
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' -- Formulario Padrao
        ajustaPropriedadesPadrao(Me)

        '-- Leitura Dos Dados
        leitura()

        '-- Seleciona a Primeira Linha
        trgFimDependencia.RowIndex = 1
        trgFimDependencia.Refresh(0)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    Private Sub leitura()
        Dim Rst As VBLibrary.DAORecordset


        'verifica a permissão para escrita no bd
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        ' Creates indexes 0 to 10 so grid rows, which are 1-based, index locArray directly.
        ReDim locArray(10)

        For locContador = 1 To 10
            locArray(locContador).campo1 = locContador
            ' Runs one query per local code instead of a single query over the table.
            glbSQL = "Select * from SiprevMotivoInicioRelDep Where CdMotivoInicioRelDep = " & locContador
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_Recordset, glbPlataforma, Rst) Then
                Exit Sub
            End If


            If Rst.EOF Then
                ' A code with no row in the table shows as "0", which Grava treats as "do not
                ' store".
                locArray(locContador).campo2 = "0"
            Else
                locArray(locContador).campo2 = Rst("cdMotivoInicioRelDepSIPREV").Value
            End If

        Next


        ' UBound6 returns 10, so the grid shows exactly the ten codes.
        trgFimDependencia.Rows = UBound6(locArray, 1)
        trgFimDependencia.Refresh(0)

        trgFimDependencia.RowIndex = 1
        ' Column 2, the SIPREV code, is the one given the value-list style 17.
        trgFimDependencia.VListColumn = 2
        trgFimDependencia.VListStyle = 17


    End Sub

    Private Sub Limpa_form()

        On Error GoTo Trata_Erro
        '-- leitura dos dados para o formulario
        leitura()


        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


    Private Sub trgFimDependencia_Click() Handles trgFimDependencia.Click

        On Error GoTo Trata_Erro

        ' Every click moves the cursor to the SIPREV column and enables Grava, even when no value
        ' changes.
        trgFimDependencia.ColumnIndex = 2

        sbbButtonBar.ButtonEnabled("Grava") = True

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgFimDependencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFimDependencia.Fetch

        On Error GoTo Trata_Erro

        Select Case col
            Case 1
                ' Row is used as the array index, which relies on leitura having sized locArray to
                ' match the grid rows.
                Value = Trim(locArray(Row).campo1)
            Case 2
                Value = locArray(Row).campo2
        End Select

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgFimDependencia_Leave() Handles trgFimDependencia.Leave

        On Error GoTo Trata_Erro

        ' A result of 1 from supTGLostFocus sends focus back into the grid through supVoltaCampo.
        If supTGLostFocus(trgFimDependencia) = 1 Then
            supVoltaCampo(trgFimDependencia)
            Exit Sub
        End If

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgFimDependencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFimDependencia.CellValidate

        On Error GoTo Trata_Erro


        ' When validation fails, the value is not stored in locArray and Cancel stays unchanged.
        If Not supValidaCampo(trgFimDependencia) Then
            Exit Sub
        End If


        Select Case col
            Case 1
                ' An edit in column 1 changes the local code itself, and Grava then inserts that
                ' edited code.
                locArray(Row).campo1 = Value
            Case 2
                locArray(Row).campo2 = Value
        End Select

        trgFimDependencia.Refresh(0)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub
End Class
