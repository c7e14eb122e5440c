' Maintains the mapping table PELDEVEXDeParaSituacao, which links each absence reason in
' motivoafastamento (cdSituacaoGP) to a PELDEVEX situation (cdSituacaoPELDEVEX), through an
' editable grid. Form_Load fills the grid's value list from PELDEVEXSituacao and then calls
' Leitura. Leitura rebuilds glfArray from the database, with one entry per absence reason. The
' grid reads cells from glfArray through Fetch and writes edits back through CellValidate. Grava
' replaces the whole table with the rows in glfArray, Exclui empties it, and both run inside a
' transaction before the grid is reloaded.
Imports SULibrary
Imports VBLibrary

Public Class clrDeParaSitFuncionalPELDEVEX
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Backing store for the grid: slot 0 stays unused and slot N is grid row N; campo1 holds "code
    ''' - description" of the absence reason, campo2 holds the mapped PELDEVEX situation as "code -
    ''' description" or "", and campo3 holds the absence code.
    ''' </summary>
    Dim glfArray() As typQualquer

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgSituacaoFuncionalGP As SUControls.ISUGrid

    ''' <summary>
    ''' Deletes every mapping row, not only the selected one, after the user confirms and is
    ''' authorized, then reloads the grid so column 2 is empty for every reason.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            Dim l_strSQL As String

            '<SUDOC TEXT="Confirma a exclusão">

            If supFMsgBox("Confirma a exclusão ?",
                          MB_YESNO Or MB_ICONQUESTION, 0) = vbNo Then
                ' Usuário não confirmou exclusão
                Exit Sub
            End If

            '</SUDOC>

            '<SUDOC TEXT="Verifica Autorização do Usuário">

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                ' Usuário não tem autorização
                Exit Sub
            End If

            '</SUDOC>
            l_strSQL = "DELETE FROM PELDEVEXDeParaSituacao"

            supBeginTrans()
            '<SUDOC TEXT="Command para: Excluir reg. físicos do BD">
            Try
                ' supCreateRecordset is used here to run the DELETE; a False return means it
                ' failed, so the transaction is rolled back and the grid is left unchanged.
                If Not supCreateRecordset(l_strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    ' Retornou erro
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try
            '</SUDOC>

            '<SUDOC TEXT="Limpa e carrega objetos da grid">

            trgSituacaoFuncionalGP.Clear()
            trgSituacaoFuncionalGP.Refresh(0)
            ' Leitura, called next, resets the value list to column 2 and sets the row count again
            ' from the rebuilt glfArray.
            trgSituacaoFuncionalGP.RowIndex = 1
            trgSituacaoFuncionalGP.VListColumn = 3
            trgSituacaoFuncionalGP.VListStyle = 17
            Leitura()
            '</SUDOC>

            '<SUDOC TEXT="Desabilita o botão gravação">

            sbbButtonBar.Buttons("Grava").Enabled = False

            '</SUDOC>
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Replaces the table wholesale: deletes all rows, then inserts one row per grid entry that has
    ''' a PELDEVEX situation, all in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            Dim l_strSQL As String
            Dim l_Ind As Short

            '<SUDOC TEXT="Verifica autorização do usuário">

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                ' Usuário não tem autorização
                Exit Sub
            End If

            '</SUDOC>

            supBeginTrans()
            ' Deleting everything first means any reason whose campo2 is empty ends up with no
            ' mapping once the transaction commits.
            l_strSQL = "DELETE from PELDEVEXDeParaSituacao"

            Try
                If Not supCreateRecordset(l_strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    ' Retornou erro
                    supRollback()
                    Exit Sub
                End If

                ' Starts at 1 because slot 0 of glfArray is a placeholder.
                For l_Ind = 1 To VB6ArrayMethods.UBound6(glfArray, 1)
                    If Mid(glfArray(l_Ind).campo2, 1, 1) <> "" Then
                        ' Aceita somente códigos numéricos no comando
                        If Not IsNumeric(Mid(glfArray(l_Ind).campo2, 1, 2)) Or Not IsNumeric(glfArray(l_Ind).campo3) Then
                            supRollback()
                            Exit Sub
                        End If

                        l_strSQL = "INSERT into PELDEVEXDeParaSituacao (cdSituacaoPELDEVEX,cdSituacaoGP) "
                        ' The PELDEVEX code is the first two characters of campo2, which depends
                        ' on the "code - description" layout built in Leitura; for example, campo2
                        ' "12 - X" with campo3 "3" gives "Values (12,3)".
                        l_strSQL = l_strSQL & "Values (" & Mid(glfArray(l_Ind).campo2, 1, 2) & "," & glfArray(l_Ind).campo3 & ")"

                        If Not supCreateRecordset(l_strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            ' Retornou erro
                            supRollback()
                            Exit Sub
                        End If
                    End If

                Next

                ' Commits only after all inserts succeed, so readers never see the table half
                ' rebuilt.
                supCommitTrans()
            Catch
                ' Rolls back, then rethrows so the outer Catch reports the error through
                ' supTrataErro.
                supRollback()
                Throw
            End Try

            '<SUDOC TEXT="Desabilita o botão gravação">

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            '</SUDOC>
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Discards in-memory edits after confirmation: Limpa_form runs Leitura to rebuild glfArray
    ''' from the database, and Leitura runs once more after the grid settings below.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            ' Lets pending window messages be processed before the confirmation dialog opens.
            VB6Methods.DoEvents6()

            '<SUDOC TEXT="Abandona as alterações efetuadas para retornar a situação anterior - Confirma?">
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?",
                          MB_YESNO Or MB_ICONQUESTION, 0) = vbYes Then

                '<SUDOC TEXT="Desabilita o botão gravação">

                trgSituacaoFuncionalGP.Clear()
                ' Chama a limpeza dos campos e desabilita a gravação
                Limpa_form()
                sbbButtonBar.Buttons("Grava").Enabled = False

                '</SUDOC>
            Else
                Exit Sub
            End If
            '</SUDOC>

            '<SUDOC TEXT="Limpa e carrega objetos da grid">

            trgSituacaoFuncionalGP.Rows = VB6ArrayMethods.UBound6(glfArray, 1)
            trgSituacaoFuncionalGP.RowIndex = 0
            ' Stores the row index 0 as text; Str6 adds a leading space, which Trim removes,
            ' giving "0".
            trgSituacaoFuncionalGP.Tag = Trim(VB6Methods.Str6(trgSituacaoFuncionalGP.RowIndex))
            trgSituacaoFuncionalGP.RowIndex = 1
            trgSituacaoFuncionalGP.Refresh(0)

            Leitura()

            '</SUDOC>
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the hourglass, loads every PELDEVEX situation into the grid's value list, and then
    ''' calls Leitura to fill the rows.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Dim l_ind As Short

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Form)

            l_ind = 0
            '<SUDOC TEXT="Carrega a grid com as situações dos funcionarios do PELDEVEX">

            If Not supCreateRecordset("SELECT * FROM PELDEVEXSituacao ORDER BY cdSituacaoPELDEVEX", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                ' Retornou erro
                Exit Sub
            End If

            Try
                ReDim glfArray(0)

                With snpWork
                    If .EOF Then
                        ' Não há registros
                        Exit Sub
                    Else
                        ' Column 2 is the PELDEVEX situation column; each list entry l_ind,
                        ' starting at 1, holds the code as data and "code - description" as
                        ' display text.
                        trgSituacaoFuncionalGP.VListColumn = 2
                        trgSituacaoFuncionalGP.VListStyle = 17
                        Do While Not .EOF

                            l_ind = l_ind + 1

                            trgSituacaoFuncionalGP.VListData(l_ind) = snpWork("cdSituacaoPELDEVEX").Value

                            trgSituacaoFuncionalGP.VListText(l_ind) = snpWork("cdSituacaoPELDEVEX").Value & " - " & snpWork("dsSituacaoPELDEVEX").Value

                            ' MoveNext no recordset
                            .MoveNext()
                        Loop

                    End If
                End With
            Catch ex As Exception
                snpWork.Close()
            End Try
            '</SUDOC>

            '<SUDOC TEXT="Chamada de Rotina: Leitura">

            ' Chama rotina que faz a leitura
            '<SHOWDOC SORT="0" NUMBER="clrSituacaoPadrao.PELDEVEX.002">
            Call Leitura()
            '</SHOWDOC>

            '</SUDOC>

            ' Retorna o ponteiro do mouse
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' For each absence reason, ordered by code, looks up its mapping and then the PELDEVEX
    ''' situation to build campo2; campo2 is left "" when there is no mapping or the mapping query
    ''' fails.
    ''' </summary>
    Private Sub Leitura()
        Dim rsAfastamento As DAORecordset
        Dim rsSituacao As DAORecordset
        Dim rsDePara As DAORecordset

        ' Seta permissão de gravação e exclusão

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        '<SUDOC TEXT="Carrega a grid com os motivos de afastamento">

        If Not supCreateRecordset("SELECT * FROM motivoafastamento ORDER BY cdafastamento", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsAfastamento) Then
            ' Retornou erro
            Exit Sub
        End If

        '</SUDOC>

        Try
            ' Resets the array so each call rebuilds it from scratch; the first slot stays empty.
            ReDim glfArray(0)

            With rsAfastamento
                If .EOF Then
                    ' Não há registros
                    Exit Sub
                Else
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

                    Do While Not .EOF

                        ' Grows the array by one per record, so the current record always sits at
                        ' UBound.
                        ReDim Preserve glfArray(VB6ArrayMethods.UBound6(glfArray, 1) + 1)

                        glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = rsAfastamento("cdAfastamento").Value

                        glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo1 = rsAfastamento("cdAfastamento").Value & " - " & rsAfastamento("Dsafastamento").Value

                        If Not supCreateRecordset("SELECT * FROM PELDEVEXDeParaSituacao WHERE cdSituacaoGP = " & rsAfastamento("cdAfastamento").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsDePara) Then
                            glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo2 = ""
                        Else
                            Try
                                With rsDePara

                                    If .EOF Then
                                        glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo2 = ""
                                    Else
                                        ' A failed lookup here leaves Leitura entirely; the
                                        ' Finally blocks still close rsDePara and rsAfastamento,
                                        ' but the grid settings at the end are skipped.
                                        If Not supCreateRecordset("SELECT * FROM PELDEVEXSituacao WHERE cdSituacaoPELDEVEX = " & rsDePara("cdSituacaoPELDEVEX").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsSituacao) Then
                                            ' Retornou erro
                                            Exit Sub
                                        End If

                                        Try
                                            With rsSituacao

                                                If .EOF Then
                                                    glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo2 = ""
                                                Else
                                                    ' Builds the same "code - description" text as the
                                                    ' value list entries, and Grava later reads its
                                                    ' first two characters.
                                                    glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo2 = rsSituacao("cdSituacaoPELDEVEX").Value & " - " & rsSituacao("dsSituacaoPELDEVEX").Value
                                                End If
                                            End With
                                        Finally
                                            rsSituacao.Close()
                                        End Try

                                    End If
                                End With
                            Finally
                                rsDePara.Close()
                            End Try

                        End If

                        ' MoveNext no recordset
                        .MoveNext()
                    Loop

                End If
            End With
        Finally
            rsAfastamento.Close()
        End Try

        With trgSituacaoFuncionalGP

            ' The row count equals the number of reasons because slot 0 is not counted; for
            ' example, 3 reasons give glfArray(0..3) and Rows = 3, so grid row N maps directly to
            ' glfArray(N).
            .Rows = VB6ArrayMethods.UBound6(glfArray, 1)
            .Refresh(0)
            .RowIndex = 1
            .VListColumn = 2
            .VListStyle = 17
        End With

    End Sub


    Private Sub Limpa_form()
        Try
            '<SUDOC TEXT="Chamada de Rotina: Leitura">

            ' Chama rotina que faz a leitura
            '<SHOWDOC SORT="0" NUMBER="clrSituacaoPadrao.002">
            Call Leitura()
            '</SHOWDOC>

            '</SUDOC>
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any click enables saving and deleting, and moves the cursor to the editable PELDEVEX column.
    ''' </summary>
    Public Sub trgSituacaoFuncionalGP_Click()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            trgSituacaoFuncionalGP.ColumnIndex = 2
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub trgSituacaoFuncionalGP_ColumnChange()


    End Sub

    ''' <summary>
    ''' Called by the grid to fill each cell; Row is used directly as the glfArray index, and
    ''' columns other than 1 to 3 leave Value unchanged.
    ''' </summary>
    Public Sub trgSituacaoFuncionalGP_Fetch(ByRef Row As Integer, ByRef col As Short,
                                            ByRef Value As String)
        Try
            Select Case col

                Case 1
                    Value = Trim(glfArray(Row).campo1)
                Case 2
                    Value = glfArray(Row).campo2
                Case 3
                    Value = glfArray(Row).campo3

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Copies the edited value into glfArray so that Grava sees it; when supValidaCampo rejects the
    ''' field, the method returns without storing anything.
    ''' </summary>
    Public Sub trgSituacaoFuncionalGP_CellValidate(ByRef Row As Integer, ByRef col As Short,
                                                   ByRef Value As String, ByRef Cancel As Boolean)
        Try
            '<SHOWDOC SORT="1" NUMBER="clrSituacaoPadrao.004">
            If Not supValidaCampo(trgSituacaoFuncionalGP) Then
                Exit Sub
            End If
            '</SHOWDOC>

            Select Case col
                Case 2

                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                    glfArray(Row).campo2 = Value
                Case 3
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                    glfArray(Row).campo3 = Value

            End Select

            ' Redraws the grid so that Fetch shows the stored values.
            trgSituacaoFuncionalGP.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Hands the form to SUControlador; Leitura and Form_Load use it through Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
