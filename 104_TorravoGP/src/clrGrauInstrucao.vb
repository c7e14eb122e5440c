' Links each occurrence of event glbcdEventoInstrucao in EventoOcorrencia to one code from
' RaisGrauInstrucao2, through a grid whose third column is a drop-down list. Leitura fills the
' list and the array glfGrau, and the Fetch handler reads the grid's cells from that array.
' CellValidate writes edits back into glfGrau and raises the glfControleAbandona flag. Grava
' rebuilds the RaisGrauInstrucao table from the non-blank rows in one transaction, and Exclui
' empties it and reloads. Form_Load calls Leitura first, because every other handler reads the
' array and button state it builds.
Imports SULibrary
Imports VBLibrary

Public Class clrGrauInstrucao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Backs the grid with one element per occurrence, starting at index 1, because index 0 is the
    ''' slot left by ReDim glfGrau(0). campo1 holds the occurrence code, campo2 its description, and
    ''' campo3 the chosen entry as "NN-text", or empty when the occurrence is unmapped.
    ''' </summary>
    Private glfGrau() As typQualquer
    'Variavel para identificar se existe alteração na tela
    Dim glfControleAbandona As Short
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgEstadoCivil As SUControls.ISUGrid

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' After confirmation, deletes every row of RaisGrauInstrucao inside a transaction. The failure
    ''' branch and the success path both end in SaidaExclusao, so the screen is reloaded either way.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If SULibrary.supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Try

                    'Inicia transacao
                    SULibrary.supBeginTrans()

                    'Deleta registro
                    If SULibrary.supCreateRecordset("DELETE FROM RaisGrauInstrucao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDynaset, SULibrary.glbPlataforma) Then
                        ' In this class a True result from supCreateRecordset is handled as a
                        ' failure, so the delete is undone before the screen is reset.
                        SULibrary.supRollback()
                        SaidaExclusao()
                        Exit Sub
                    End If

                    SULibrary.supCommitTrans()

                Catch ex As Exception
                    SULibrary.supRollback()
                    Throw
                End Try

                SaidaExclusao()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Disables both buttons and then clears and reloads the screen. Leitura can enable Grava again
    ''' when occurrences exist, and Exclui only when the table still has rows.
    ''' </summary>
    Private Sub SaidaExclusao()

        sbbButtonBar.Buttons("Exclui").Enabled = False

        'Desabilita a gravação
        sbbButtonBar.Buttons("Grava").Enabled = False

        Limpa_form()

        Leitura()

        'Zera a variavel de controle
        glfControleAbandona = 0

    End Sub

    ''' <summary>
    ''' Saves by replacement: the whole table is deleted and rebuilt from glfGrau in one
    ''' transaction. As a result, a row whose column 3 was cleared disappears from the table.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Try

                'Inicia transacao
                SULibrary.supBeginTrans()

                'Deleta registro
                If SULibrary.supCreateRecordset("DELETE FROM RaisGrauInstrucao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDynaset, SULibrary.glbPlataforma) Then
                    ' A failed delete leaves the table untouched and Grava still enabled, so the
                    ' user can retry.
                    SULibrary.supRollback()
                    Exit Sub
                End If

                ' The loop below starts at 0, the slot that Leitura never fills, and relies on the
                ' blank check to skip it.
                Dim glfContador As Short

                'Insere todas as linhas do grid
                For glfContador = 0 To VB6ArrayMethods.UBound6(glfGrau, 1)

                    'se a linha estiver limpa, nao insere
                    If Trim(glfGrau(glfContador).campo3) <> "" Then
                        ' Val keeps only the leading number of the "NN-text" value, so "05-text"
                        ' is stored as cdGrauInstrucaoRais 5 beside the occurrence code from
                        ' campo1. Any failed insert also undoes the earlier delete.
                        If SULibrary.supCreateRecordset(String.Format("INSERT INTO RaisGrauInstrucao 
                                        (
                                           cdGrauInstrucao
                                           ,cdGrauInstrucaoRais
                                        ) 
                                    VALUES 
                                        (
                                           {0}
                                           ,{1}
                                        )", glfGrau(glfContador).campo1, Val(glfGrau(glfContador).campo3)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDynaset, SULibrary.glbPlataforma) Then
                            SULibrary.supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                SULibrary.supCommitTrans()

            Catch ex As Exception
                SULibrary.supRollback()
                Throw
            End Try

            'Desabilita a gravação
            sbbButtonBar.Buttons("Grava").Enabled = False
            VB6Methods.DoEvents6()

            'volta o grid para o padrão
            If trgEstadoCivil.RowIndex > 1 Then
                trgEstadoCivil.RowIndex -= 1
            End If

            'Zera a variavel de controle
            glfControleAbandona = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Asks only when saving is possible and an edit is pending. CellValidate stores True
            ' in this Short as -1, and the comparison also converts True to -1, so the check
            ' matches only after an edit. If the user answers No, the edits stay.
            If sbbButtonBar.Buttons("Grava").Enabled And glfControleAbandona = True Then
                If SULibrary.supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                    'Limpa o formulário
                    Limpa_form()
                    Leitura()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Public Sub Form_Load()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Inicializa propriedades do form
            modGPLIB.ajustaPropriedadesPadrao(Form)

            ' Exclui stays hidden on this form, so the later Enabled changes do not make it
            ' appear.
            sbbButtonBar.Buttons("Exclui").Visible = False
            trgEstadoCivil.VListColumn = 3
            trgEstadoCivil.VListStyle = 17

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the drop-down list and glfGrau from the database and then resizes the grid. Each
    ''' step runs only when the query before it succeeds, so a failed query leaves the grid cleared
    ''' and stops the rest of the load.
    ''' </summary>
    Private Sub Leitura()

        Dim rsRais As DAORecordset
        Dim rsRaisG As DAORecordset
        Dim rsEvento As DAORecordset
        Dim rsAux As DAORecordset
        Dim rsAux2 As DAORecordset

        trgEstadoCivil.Clear()
        trgEstadoCivil.Refresh(0)

        If SULibrary.supCreateRecordset("SELECT * 
                        FROM RaisGrauInstrucao2 
                    ORDER BY cdGrauInstrucao2", 0, glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDAOSnapShot, SULibrary.glbPlataforma, rsRaisG) = False Then

            ' List entry 1 is a blank choice that lets a row be unmapped, and database entries
            ' start at 2. A row with code 3 and description X gives the data "03" and the text
            ' "03-X".
            Dim glfcont As Short = 1

            trgEstadoCivil.VListData(glfcont) = ""
            trgEstadoCivil.VListText(glfcont) = ""

            glfcont = 2

            Do While Not rsRaisG.EOF

                trgEstadoCivil.VListData(glfcont) = VB6Methods.Format6(rsRaisG("cdGrauInstrucao2").Value, "00", 0, 0)
                trgEstadoCivil.VListText(glfcont) = VB6Methods.Format6(rsRaisG("cdGrauInstrucao2").Value, "00", 0, 0) & "-" & rsRaisG("dsGrauInstrucao2").Value

                glfcont = glfcont + 1

                rsRaisG.MoveNext()

            Loop

            rsRaisG.Close()

            If SULibrary.supCreateRecordset("SELECT * 
                    FROM RaisGrauInstrucao ", 0, glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDAOSnapShot, SULibrary.glbPlataforma, rsAux) = False Then

                ' Exclui is enabled only when the table already has rows and permission allows it.
                ' It is never disabled here.
                If Not rsAux.EOF Then
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                End If

                rsAux.Close()

                If SULibrary.supCreateRecordset(String.Format("SELECT * 
                     FROM EventoOcorrencia 
                    WHERE cdEvento = {0} 
                 ORDER BY cdOcorrencia", glbcdEventoInstrucao), 0, glbDataBaseEmpresa,
                                            glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDAOSnapShot, SULibrary.glbPlataforma, rsEvento) = False Then

                    ' Each occurrence is appended after the placeholder, so grid row n always
                    ' reads glfGrau(n).
                    ReDim glfGrau(0)

                    If rsEvento.EOF Then
                        SULibrary.supSMsgBox("Falta Informação Em Evento Ocorrência - Grau de Instrução para efetuar esse cadastramento!", MsgBoxStyle.Exclamation)
                    Else
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    End If

                    Do While Not rsEvento.EOF

                        ReDim Preserve glfGrau(0 To VB6ArrayMethods.UBound6(glfGrau, 1) + 1)
                        glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = rsEvento("cdOcorrencia").Value
                        glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = rsEvento("dsOcorrencia").Value

                        ' campo3 is filled only when the occurrence has a saved mapping and that
                        ' code still exists in RaisGrauInstrucao2. A failed query, a missing
                        ' mapping or an unknown code each give an empty cell, and the next Grava
                        ' then drops that row from the table.
                        If SULibrary.supCreateRecordset(String.Format("SELECT * 
                         FROM RaisGrauInstrucao 
                        WHERE cdGrauInstrucao = {0}", rsEvento("cdOcorrencia").Value), 0, glbDataBaseEmpresa,
                                            glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDAOSnapShot, SULibrary.glbPlataforma, rsRais) Then

                            glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo3 = ""

                        Else

                            If rsRais.EOF Then

                                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo3 = ""

                            Else

                                If SULibrary.supCreateRecordset(String.Format("SELECT * 
                                 FROM RaisGrauInstrucao2 
                                WHERE cdGrauInstrucao2 = {0}", rsRais("cdGrauInstrucaoRais").Value), 0,
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDAOSnapShot,
                                        SULibrary.glbPlataforma, rsAux2) Then

                                    glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo3 = ""

                                Else

                                    If rsAux2.EOF Then

                                        glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo3 = ""

                                    Else

                                        ' For code 5 with description Y this builds "05-Y", the
                                        ' same text as the matching drop-down entry.
                                        glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo3 = VB6Methods.Format6(rsRais("cdGrauInstrucaoRais").Value, "00", 0, 0) & "-" & rsAux2("dsGrauInstrucao2").Value

                                    End If

                                End If

                                rsAux2.Close()

                            End If

                        End If

                        rsRais.Close()

                        rsEvento.MoveNext()

                    Loop

                    ' Rows equals the last index, which is the number of occurrences because index
                    ' 0 is unused. The previous row index is kept in Tag before the grid moves to
                    ' row 1 and its first editable column.
                    trgEstadoCivil.Rows = VB6ArrayMethods.UBound6(glfGrau, 1)
                    CType(trgEstadoCivil, SUControls.ISUControl).Tag = Trim(VB6Methods.Str6(trgEstadoCivil.RowIndex))
                    trgEstadoCivil.RowIndex = 1
                    trgEstadoCivil.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgEstadoCivil)
                    trgEstadoCivil.Refresh(0)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shrinks glfGrau to the single placeholder slot and empties the grid. Callers run Leitura
    ''' afterwards to refill both.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            ReDim glfGrau(0)
            trgEstadoCivil.Clear()

            'Zera a variavel de controle
            glfControleAbandona = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEstadoCivil_CellChange()

        Try

            SULibrary.supTGCellChange(trgEstadoCivil)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sends every click to column 3, the only column whose edits CellValidate records.
    ''' </summary>
    Public Sub trgEstadoCivil_Click()

        Try

            trgEstadoCivil.ColumnIndex = 3

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Row indexes glfGrau directly, which works because grid rows are 1-based like the filled
    ''' slots. For a column outside 1 to 3, Value is left unchanged.
    ''' </summary>
    Public Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch

        Try
            Select Case col

                Case 1
                    Value = Trim(glfGrau(Row).campo1)

                Case 2
                    Value = glfGrau(Row).campo2

                Case 3
                    Value = glfGrau(Row).campo3

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEstadoCivil_Leave()

        Try

            supValidaCampo(trgEstadoCivil)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Stores a new column 3 value in glfGrau and marks the screen as changed. Other columns only
    ''' pass the supValidaCampo check and get a refresh.
    ''' </summary>
    Public Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate

        Dim rsAux As DAORecordset

        Try

            If supValidaCampo(trgEstadoCivil) = False Then Exit Sub

            Select Case col

                Case 3

                    ' Grava is enabled on every column 3 validation, before the value is compared.
                    ' Exclui is enabled if the table already holds a row.
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

                    If SULibrary.supCreateRecordset("SELECT TOP 1 * 
                                    FROM RaisGrauInstrucao ", 0, glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSTipoRecordsetDAOSnapShot, SULibrary.glbPlataforma, rsAux) = False Then
                    End If

                    If Not rsAux.EOF Then
                        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    End If

                    'Verifica se o valor do campo foi alterado
                    If glfGrau(Row).campo3 = Value Then Exit Sub

                    'Guarda o valor do campo
                    glfGrau(Row).campo3 = Value

                    'Seta a variavel de validação que existem alterações
                    glfControleAbandona = True

            End Select

            trgEstadoCivil.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' This also runs on the early Exit Sub paths. rsAux stays Nothing unless column 3 ran
            ' its query.
            If Not rsAux Is Nothing Then rsAux.Close()
        End Try

    End Sub

End Class
