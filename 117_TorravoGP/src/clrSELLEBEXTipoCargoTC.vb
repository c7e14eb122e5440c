' Edits, in one of six modes chosen by the global glbItemSelect, a link between each row of a
' source table (VinculoEmpregaticio, AtoPessoal, TipoDesligamento or Cargo) and a code from a
' lookup table, or in mode "6" a free observation text per Cargo row. Form_Load stores the mode in
' glfChama, sets the title and the behaviour of grid column 3, then calls Leitura. Leitura fills
' the grid's value list from the lookup table and loads glfArray with one entry per source row
' plus its current link. The grid reads glfArray through trgVinculo_Fetch and writes edits back
' through trgVinculo_CellValidate. Grava rebuilds the whole link table from glfArray inside one
' transaction, Exclui empties that table, and Exclui and Limpa both end by calling Leitura again.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary, VBLibrary.VB.DB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6SpecialMethods
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUFormatacao
Imports SULibrary.modSUFormatacao.VBFormatacao
Imports GPLibrary.modRotinas
Imports SULibrary
Imports GPLibrary

Public Class clrSELLEBEXTipoCargoTC : Inherits SUControlador

    '**********
    '** VARIÁVEIS
    Private glfArray() As typQualquer, glfChama As String = ""
    ''' <summary>
    ''' Counts value-list entries written in Leitura; it is reset to 0 on each read so that entries
    ''' start at 1.
    ''' </summary>
    Dim x As Int16
    '**********

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Grid with three columns: source key, source description and the editable link in column 3.
    ''' </summary>
    Public WithEvents trgVinculo As SUControls.ISUGrid

    ''' <summary>
    ''' Passes the form to SUControlador; no mode or data is set until Form_Load runs.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    '**********
    '** ROTINA ESCLUI
    Public Sub sbbButtonBar_Exclui()
        ' The Finally block calls Leitura on every exit from this Try, including when the user
        ' answers No or lacks authorization, so the grid is always reread from the database.
        Try
            Dim tabela As String
            If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If
            ' The DELETE has no WHERE clause, so it removes every link row of the current mode,
            ' not only the selected grid row. A glfChama outside "1" to "6" leaves tabela
            ' unassigned.
            If glfChama = "1" Then
                tabela = "DELETE FROM SELLEBEXRegimeJuridicoTC"
            ElseIf glfChama = "2" Then
                tabela = "DELETE FROM SELLEBEXMovtoAtoPessoal"
            ElseIf glfChama = "3" Then
                tabela = "DELETE FROM SELLEBEXTipoDesligamentoTC"
            ElseIf glfChama = "4" Then
                tabela = "DELETE FROM SELLEBEXDisciplinaCargoTC"
            ElseIf glfChama = "5" Then
                tabela = "DELETE FROM SELLEBEXEspecializacaoCargoTC"
            ElseIf glfChama = "6" Then
                tabela = "DELETE FROM SELLEBEXCargoObservacoes"
            End If

            ' The delete runs in its own transaction: a False result from supCreateRecordset rolls
            ' back, and an exception rolls back before being rethrown to the outer handler, which
            ' reports it through supTrataErro.
            supBeginTrans()
            Try
                If Not supCreateRecordset(tabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBOpen, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            Catch
                supRollback()
                Throw
            End Try
            supCommitTrans()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Leitura()
        End Try
    End Sub
    '**********

    '**********
    '** ROTINA GRAVA

    Public Sub sbbButtonBar_Grava()
        Dim sql As String

        Try
            ' Saving replaces the whole link table: all rows of the mode's table are deleted, then
            ' one row is inserted for each glfArray entry whose campo3 is not blank. An exception
            ' anywhere in the inner Try rolls back the delete and the inserts together.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()
            Try
                ' Same mode-to-table choice as Exclui. The rows are rebuilt below from glfArray,
                ' so an entry left blank ends up with no link row at all.
                If glfChama = "1" Then
                    sql = "DELETE from SELLEBEXRegimeJuridicoTC"
                ElseIf glfChama = "2" Then
                    sql = "DELETE from SELLEBEXMovtoAtoPessoal"
                ElseIf glfChama = "3" Then
                    sql = "DELETE from SELLEBEXTipoDesligamentoTC"
                ElseIf glfChama = "4" Then
                    sql = "DELETE from SELLEBEXDisciplinaCargoTC"
                ElseIf glfChama = "5" Then
                    sql = "DELETE from SELLEBEXEspecializacaoCargoTC"
                ElseIf glfChama = "6" Then
                    sql = "DELETE from SELLEBEXCargoObservacoes"
                End If

                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBOpen, glbPlataforma) Then
                    Exit Sub
                End If

                ' Only mode "6" requires every row to be filled. The check starts at 1 because
                ' index 0 is the placeholder; with no source rows UBound6 is 0 and the loop does
                ' not run. A blank observation rolls back the delete already issued and leaves the
                ' form open for correction.
                Dim badFields As Int16 = UBound6(glfArray, 1)
                Dim i As Int16
                For i = 1 To badFields
                    If Trim(glfArray(i).campo3) = "" And glfChama = "6" Then
                        supRollback()
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        supSMsgBox("Existem registros não preenchidos, verifique!", vbExclamation + vbOKOnly)
                        Exit Sub
                    End If
                Next i

                ' This loop starts at 0, but the placeholder's campo3 is never set, so Trim
                ' returns an empty string and that entry is skipped like any other blank one.
                For i = 0 To UBound6(glfArray, 1)
                    If Trim(glfArray(i).campo3) <> "" Then
                        If glfChama = "1" Then
                            ' Only the first three characters of campo3 are converted, and Val
                            ' stops at the first character that is not part of a number, so "12-x"
                            ' gives 12 and " 7" gives 7.
                            sql = "INSERT into SELLEBEXRegimeJuridicoTC (cdVinculo,cdRegime) "
                            sql = sql & "Values (" & glfArray(i).campo1 & "," & Val(Mid(glfArray(i).campo3, 1, 3)) & ")"
                        ElseIf glfChama = "2" Then
                            sql = "INSERT into SELLEBEXMovtoAtoPessoal (CdAtoPessoal, cdMovtoPessoal) "
                            ' Val turns the code text into a number so it can be concatenated
                            ' unquoted into the statement; a campo3 with no leading digits becomes
                            ' 0.
                            sql = sql & "Values (" & glfArray(i).campo1 & "," & Val(glfArray(i).campo3) & ")"
                        ElseIf glfChama = "3" Then
                            sql = "INSERT into TCRStipoDesligamentoTC (CdDesligamento, cdExtincao) "
                            sql = sql & "Values (" & glfArray(i).campo1 & "," & Val(glfArray(i).campo3) & ")"
                        ElseIf glfChama = "4" Then
                            sql = "INSERT into SELLEBEXDisciplinaCargoTC (CdCargo, cdDisciplina) "
                            sql = sql & "Values (" & glfArray(i).campo1 & "," & Val(glfArray(i).campo3) & ")"
                        ElseIf glfChama = "5" Then
                            sql = "INSERT into SELLEBEXEspecializacaoCargoTC (CdCargo, cdEspecializacao) "
                            sql = sql & "Values (" & glfArray(i).campo1 & "," & Val(glfArray(i).campo3) & ")"
                        ElseIf glfChama = "6" Then
                            sql = "INSERT into SELLEBEXCargoObservacoes (CdCargo, DsCargo) "
                            ' Mode "6" stores free text, so campo3 goes through supDuplicaAspas
                            ' and is enclosed in double quotes instead of being converted with
                            ' Val.
                            sql = sql & "Values (" & glfArray(i).campo1 & ",""" & supDuplicaAspas(glfArray(i).campo3) & """)"
                        End If
                        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBOpen, glbPlataforma) Then
                            Exit Sub
                        End If

                    End If
                Next i
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try
            ' After a successful commit the save button is disabled and the form is closed, so
            ' unlike Exclui there is no reload here.
            sbbButtonBar.Buttons("Grava").Enabled = False 'Comando de gravação (trava o botão 'Grava').
            supFechaForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '**********

    '**********
    '** ROTINA LIMPA
    Public Sub sbbButtonBar_Limpa()
        ' Discards unsaved edits held in glfArray by rereading links and value list from the
        ' database.
        Try
            Limpa_form()
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '**********

    '**********
    '** ROTINA FORM_LOAD

    Public Sub Form_Load()
        Try
            ' The mode is taken from the global once; every other routine tests glfChama rather
            ' than glbItemSelect.
            glfChama = glbItemSelect


            If glfChama = "1" Then
                Form.Text = "Vínculo Empregatício - Regime Jurídico"
            ElseIf glfChama = "2" Then
                Form.Text = "Tipo Movimentação Pessoal - Ato Pessoal"
            ElseIf glfChama = "3" Then
                Form.Text = "Tipo Desligamento - Código de Extinção"
            ElseIf glfChama = "4" Then
                Form.Text = "Cargos - Diciplina"
            ElseIf glfChama = "5" Then
                Form.Text = "Cargos - Especialização"
            ElseIf glfChama = "6" Then
                Form.Text = "Cargos - Tipo Outros"
                ' In mode "6" column 3 holds an observation text instead of a code, so its header
                ' is renamed.
                trgVinculo.Column(3).Header = "Observação"
            End If
            ' The hourglass covers the database reads in Leitura; the pointer returns to default
            ' only after the read finishes.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Form)

            ' Modes "1" to "5" make column 3 a value-list column whose entries Leitura fills; mode
            ' "6" keeps it as a plain text column and sets its length to 30.
            If glfChama <> "6" Then
                trgVinculo.VListColumn = 3
                trgVinculo.VListStyle = 17
            Else
                trgVinculo.Column(3).Length = 30
            End If

            Leitura()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '*********

    '**********
    '** ROTINA FORM_UNLOAD
    Public Sub Form_Unload(ByRef Cancel As Short)
    End Sub
    '*********

    '*********
    '** ROTINA LEITURA
    Private Sub Leitura()
        ' Reads in two passes: first the lookup table fills the grid's value list for column 3,
        ' then the source table fills glfArray, each row with its current link from the mode's
        ' link table. Button states are set from permissions before and again after the reads.
        Dim snpVinculo As DAORecordset, snpRecordSet As DAORecordset, sql As String
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        trgVinculo.VListColumn = 3
        x = 0
        ' Lookups for modes "4" and "5" are ordered by description, the others by code.
        If glfChama = "1" Then
            sql = "SELECT * FROM SELLEBEXRegime ORDER BY cdRegime"
        ElseIf glfChama = "2" Then
            sql = "SELECT * FROM SELLEBEXMovtoPessoal ORDER BY cdMovtoPessoal"
        ElseIf glfChama = "3" Then
            sql = "SELECT * FROM SELLEBEXTipoDesligamento ORDER BY cdDesligamento"
        ElseIf glfChama = "4" Then
            sql = "SELECT * FROM SELLEBEXDisciplina ORDER BY dsDisciplina"
        ElseIf glfChama = "5" Then
            sql = "SELECT * FROM SELLEBEXEspecializacao ORDER BY dsEspecializacao"
        ElseIf glfChama = "6" Then
            sql = "SELECT * FROM SELLEBEXCargoObservacoes ORDER BY CdCargo"
        End If

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpVinculo) Then
            Exit Sub
        End If

        Try
            ' Each lookup row becomes a list entry at index x, starting at 1: VListData gets the
            ' code formatted with the mode's mask and VListText the same code, a hyphen and the
            ' description.
            While Not snpVinculo.EOF
                x = x + 1
                ' Mode "6" has no branch here, so x still counts rows but no list entries are
                ' written for it.
                If glfChama = "1" Then
                    trgVinculo.VListData(x) = Format6(snpVinculo("cdRegime").Value, "###", 0, 0)
                    trgVinculo.VListText(x) = Format6(snpVinculo("cdRegime").Value, "###", 0, 0) & "-" & snpVinculo("dsRegime").Value
                ElseIf glfChama = "2" Then
                    trgVinculo.VListData(x) = Format6(snpVinculo("cdMovtoPessoal").Value, "###", 0, 0)
                    trgVinculo.VListText(x) = Format6(snpVinculo("cdMovtoPessoal").Value, "###", 0, 0) & "-" & snpVinculo("DsMovtoPessoal").Value
                ElseIf glfChama = "3" Then
                    trgVinculo.VListData(x) = Format6(snpVinculo("cdDesligamento").Value, "###", 0, 0)
                    trgVinculo.VListText(x) = Format6(snpVinculo("cdDesligamento").Value, "###", 0, 0) & "-" & snpVinculo("DsDesligamento").Value
                ElseIf glfChama = "4" Then
                    trgVinculo.VListData(x) = Format6(snpVinculo("cdDisciplina").Value, "####", 0, 0)
                    trgVinculo.VListText(x) = Format6(snpVinculo("cdDisciplina").Value, "####", 0, 0) & "-" & snpVinculo("DsDisciplina").Value
                ElseIf glfChama = "5" Then
                    trgVinculo.VListData(x) = Format6(snpVinculo("cdEspecializacao").Value, "###", 0, 0)
                    trgVinculo.VListText(x) = Format6(snpVinculo("cdEspecializacao").Value, "###", 0, 0) & "-" & snpVinculo("DsEspecializacao").Value
                End If
                snpVinculo.MoveNext()
            End While
        Finally
            ' The recordset is closed even if reading a field throws.
            snpVinculo.Close()
        End Try

        ' Resets glfArray to a single empty element at index 0; every source row is appended after
        ' it, so grid row n is glfArray(n).
        ReDim glfArray(0)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        If glfChama = "1" Then
            sql = "SELECT * FROM VinculoEmpregaticio ORDER BY cdVinculoEmpregaticio"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpVinculo) Then
                Exit Sub
            End If

            Try
                While Not snpVinculo.EOF
                    ' Grows the array by one element per source row with ReDim Preserve; UBound6
                    ' then points at the new element, which the next lines fill.
                    ReDim Preserve glfArray(0 To UBound6(glfArray, 1) + 1)
                    glfArray(UBound6(glfArray, 1)).campo1 = snpVinculo("cdVinculoEmpregaticio").Value
                    glfArray(UBound6(glfArray, 1)).campo2 = snpVinculo("DsVinculoEmpregaticio").Value
                    ' Only the first link row found for a source key is used; further rows with
                    ' the same key are ignored.
                    sql = "SELECT * FROM SELLEBEXRegimeJuridicoTC WHERE cdVinculo = " & snpVinculo("cdVinculoEmpregaticio").Value
                    ' A failed query or an empty result leaves campo3 blank, which Grava later
                    ' treats as no link and skips.
                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpRecordSet) Then
                        glfArray(UBound6(glfArray, 1)).campo3 = ""
                    Else
                        Try
                            If snpRecordSet.EOF Then
                                glfArray(UBound6(glfArray, 1)).campo3 = ""
                                ' The GoTo leaves the Try block, so Finally still closes
                                ' snpRecordSet before control reaches MoveNext.
                                GoTo NextSnpRecordSet
                            End If
                            glfArray(UBound6(glfArray, 1)).campo3 = Format6(snpRecordSet("cdRegime").Value, "###", 0, 0)
                        Finally
                            snpRecordSet.Close()
                        End Try
                    End If
NextSnpRecordSet:
                    snpVinculo.MoveNext()
                End While
            Finally
                snpVinculo.Close()
            End Try

        ElseIf glfChama = "2" Then
            sql = "SELECT * FROM AtoPessoal ORDER BY cdAtoPessoal"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpVinculo) Then
                Exit Sub
            End If

            Try
                While Not snpVinculo.EOF
                    ReDim Preserve glfArray(0 To UBound6(glfArray, 1) + 1)
                    glfArray(UBound6(glfArray, 1)).campo1 = snpVinculo("cdAtoPessoal").Value
                    glfArray(UBound6(glfArray, 1)).campo2 = snpVinculo("DsAtoPessoal").Value
                    sql = "SELECT * FROM SELLEBEXMovtoAtoPessoal WHERE CdAtoPessoal = " & snpVinculo("cdAtoPessoal").Value
                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpRecordSet) Then
                        glfArray(UBound6(glfArray, 1)).campo3 = ""
                    Else
                        Try
                            If snpRecordSet.EOF Then
                                glfArray(UBound6(glfArray, 1)).campo3 = ""
                                GoTo NextSnpRecordSet1
                            End If
                            glfArray(UBound6(glfArray, 1)).campo3 = Format6(snpRecordSet("cdMovtoPessoal").Value, "###", 0, 0)
                        Finally
                            snpRecordSet.Close()
                        End Try
                    End If
NextSnpRecordSet1:
                    snpVinculo.MoveNext()
                End While
            Finally
                snpVinculo.Close()
            End Try

        ElseIf glfChama = "3" Then
            sql = "SELECT * FROM TipoDesligamento ORDER BY cdDesligamento"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpVinculo) Then
                Exit Sub
            End If

            Try
                While Not snpVinculo.EOF
                    ReDim Preserve glfArray(0 To UBound6(glfArray, 1) + 1)
                    glfArray(UBound6(glfArray, 1)).campo1 = snpVinculo("cdDesligamento").Value
                    glfArray(UBound6(glfArray, 1)).campo2 = snpVinculo("DsDesligamento").Value
                    sql = "SELECT * FROM SELLEBEXTipoDesligamentoTC WHERE CdDesligamento = " & snpVinculo("cdDesligamento").Value
                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpRecordSet) Then
                        glfArray(UBound6(glfArray, 1)).campo3 = ""
                    Else
                        Try
                            If snpRecordSet.EOF Then
                                glfArray(UBound6(glfArray, 1)).campo3 = ""
                                GoTo NextSnpRecordSet2
                            End If
                            glfArray(UBound6(glfArray, 1)).campo3 = Format6(snpRecordSet("cdExtincao").Value, "###", 0, 0)
                        Finally
                            snpRecordSet.Close()
                        End Try
                    End If
NextSnpRecordSet2:
                    snpVinculo.MoveNext()
                End While
            Finally
                snpVinculo.Close()
            End Try
        ElseIf glfChama = "4" Then
            ' Modes "4" and "5" both list every Cargo row ordered by description; they differ only
            ' in the link table and the column read from it.
            sql = "SELECT * FROM Cargo ORDER BY dsCargo"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpVinculo) Then
                Exit Sub
            End If
            Try
                While Not snpVinculo.EOF
                    ReDim Preserve glfArray(0 To UBound6(glfArray, 1) + 1)
                    glfArray(UBound6(glfArray, 1)).campo1 = snpVinculo("cdCargo").Value
                    glfArray(UBound6(glfArray, 1)).campo2 = snpVinculo("DsCargo").Value
                    sql = "SELECT * FROM SELLEBEXDisciplinaCargoTC WHERE CdCArgo = " & snpVinculo("cdCargo").Value
                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpRecordSet) Then
                        glfArray(UBound6(glfArray, 1)).campo3 = ""
                    Else
                        Try
                            If snpRecordSet.EOF Then
                                glfArray(UBound6(glfArray, 1)).campo3 = ""
                                GoTo NextSnpRecordSet3
                            End If
                            ' Uses the same "####" mask as the discipline list entries built in
                            ' the first pass, while the other modes use "###".
                            glfArray(UBound6(glfArray, 1)).campo3 = Format6(snpRecordSet("cdDisciplina").Value, "####", 0, 0)
                        Finally
                            snpRecordSet.Close()
                        End Try
                    End If
NextSnpRecordSet3:
                    snpVinculo.MoveNext()
                End While
            Finally
                snpVinculo.Close()
            End Try

        ElseIf glfChama = "5" Then
            sql = "SELECT * FROM Cargo ORDER BY dsCargo"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpVinculo) Then
                Exit Sub
            End If
            Try
                While Not snpVinculo.EOF
                    ReDim Preserve glfArray(0 To UBound6(glfArray, 1) + 1)
                    glfArray(UBound6(glfArray, 1)).campo1 = snpVinculo("cdCargo").Value
                    glfArray(UBound6(glfArray, 1)).campo2 = snpVinculo("DsCargo").Value
                    sql = "SELECT * FROM SELLEBEXEspecializacaoCargoTC WHERE CdCArgo = " & snpVinculo("cdCargo").Value
                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpRecordSet) Then
                        glfArray(UBound6(glfArray, 1)).campo3 = ""
                    Else
                        Try
                            If snpRecordSet.EOF Then
                                glfArray(UBound6(glfArray, 1)).campo3 = ""
                                GoTo NextSnpRecordSet4
                            End If
                            glfArray(UBound6(glfArray, 1)).campo3 = Format6(snpRecordSet("cdEspecializacao").Value, "###", 0, 0)
                        Finally
                            snpRecordSet.Close()
                        End Try
                    End If
NextSnpRecordSet4:
                    snpVinculo.MoveNext()
                End While
            Finally
                snpVinculo.Close()
            End Try

        ElseIf glfChama = "6" Then
            ' Mode "6" lists only Cargo rows whose TpCargo is greater than 3.
            sql = "SELECT * FROM Cargo WHERE TpCargo > 3 ORDER BY dsCargo"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpVinculo) Then
                Exit Sub
            End If
            Try
                While Not snpVinculo.EOF
                    ReDim Preserve glfArray(0 To UBound6(glfArray, 1) + 1)
                    glfArray(UBound6(glfArray, 1)).campo1 = snpVinculo("cdCargo").Value
                    glfArray(UBound6(glfArray, 1)).campo2 = snpVinculo("DsCargo").Value
                    sql = "SELECT * FROM SELLEBEXCargoObservacoes WHERE CdCargo = " & snpVinculo("cdCargo").Value
                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, kSDBReadOnly, glbPlataforma, snpRecordSet) Then
                        glfArray(UBound6(glfArray, 1)).campo3 = ""
                    Else
                        Try
                            If snpRecordSet.EOF Then
                                glfArray(UBound6(glfArray, 1)).campo3 = ""
                                GoTo NextSnpRecordSet5
                            End If
                            glfArray(UBound6(glfArray, 1)).campo3 = Format6(snpRecordSet("DsCargo").Value, "###", 0, 0)
                        Finally
                            snpRecordSet.Close()
                        End Try
                    End If
NextSnpRecordSet5:
                    snpVinculo.MoveNext()
                End While
            Finally
                snpVinculo.Close()
            End Try

        End If

        ' Rows equals the upper bound, which is the number of source rows because index 0 is the
        ' placeholder: 3 Cargo rows give glfArray(0 To 3) and 3 grid rows. With no rows the cursor
        ' is not positioned.
        trgVinculo.Rows = UBound6(glfArray, 1)
        trgVinculo.Refresh(0)
        If trgVinculo.Rows > 0 Then
            trgVinculo.RowIndex = 1
            trgVinculo.ColumnIndex = 3
        End If
        supVoltaCampo(trgVinculo)
        Exit Sub

    End Sub
    '*********

    '*********
    '** LIMPA O FORM TOTALMENTE
    Private Sub Limpa_form()
        Try
            ' Both buttons are disabled first; Leitura immediately sets them again from
            ' supPermiteExclusao and supPermiteGravacao.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '*********

    '********
    Public Sub trgVinculo_Click()
        Try
            ' Every click moves the cursor to column 3, the link column that Grava saves.
            trgVinculo.ColumnIndex = 3
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '********


    '******************************************************************************************
    '** GRID
    '******************************************************************************************

#Region "Fetch"
    '** GRID FETCH

    Public Sub trgVinculo_Fetch(ByRef Row As Int32, ByRef col As Int16, ByRef Value As String) Handles trgVinculo.Fetch
        Try

            ' The grid asks for cell values on demand; Row indexes glfArray directly, relying on
            ' the placeholder at index 0. Column 1 is trimmed, and any other column number leaves
            ' Value unchanged.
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

#End Region

    '** GRID CELLVALIDATE
#Region "CellValidate"

    Public Sub trgVinculo_CellValidate(ByRef Row As Int32, ByRef col As Int16, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            ' When supValidaCampo returns False the edit is not copied into glfArray and Cancel
            ' stays as passed.
            If Not supValidaCampo(trgVinculo) Then
                Exit Sub
            End If
            ' Only mode "6" forbids a blank value, and only in column 3; setting Cancel rejects
            ' the edit before it reaches glfArray.
            If glfChama = "6" And col = 3 Then
                If Trim(Value) = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    Cancel = True
                    Exit Sub
                End If
            End If
            'valor tmp
            glfArray(Row).campo3 = Value
            ' Values kept in campo3 reach the database only when Grava runs; the refresh redraws
            ' the grid from glfArray.
            trgVinculo.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "CellWillChange"
    Public Sub trgVinculo_CellWillChange(ByRef lin As Int32, ByRef col As Int16, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
        Try
            ' In mode "6" the text of column 3 is checked before the cursor leaves it, reusing
            ' CellValidate with the current row, column and cell text wrapped by ByVal6. Cancel is
            ' passed as the literal False, so a blank value shows the message but nothing on this
            ' path stops the move.
            If glfChama = "6" And trgVinculo.ColumnIndex = 3 Then
                trgVinculo_CellValidate(ByVal6(trgVinculo.RowIndex), ByVal6(trgVinculo.ColumnIndex), ByVal6(trgVinculo.Text), False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
