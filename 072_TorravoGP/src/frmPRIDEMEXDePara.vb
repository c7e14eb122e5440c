' Edits a mapping between the program's own code tables and a second set of target codes, for one
' of six table pairs picked when the form loads from the global item selection. Leitura fills the
' grid's drop-down list with the target codes and builds locArray with one entry per source code,
' holding its code, description and any target already stored. The grid reads and writes locArray
' through its Fetch and CellValidate events, so edits stay in memory until saved. Saving empties
' the chosen mapping table and inserts a row for every entry with a non-blank target, all in one
' transaction. Deleting empties the table and reloads. locChama must be set before Leitura or
' either button handler runs, because every table name and SQL text is chosen from it.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUTabela
Imports SUControls
Imports GP.modGPLIB
Imports SULibrary.modSUCampo
Imports SULibrary.modSUGRID
Imports SUControls.SUButtonBar
Imports SUControls.SUGrid
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports System.Diagnostics
Imports System.Windows.Forms

Partial Class frmPRIDEMEXDePara

    Private LocCdMatricula As String
    Private locLen As Short
    ''' <summary>
    ''' One entry per grid row: campo1 holds the source code, campo2 its description and campo3 the
    ''' mapped target (blank when none). Slot 0 is never filled or shown, so grid row N reads entry
    ''' N and the number of loaded entries equals UBound.
    ''' </summary>
    Private locArray() As typQualquer

#Region " Main form code "

    ''' <summary>
    ''' Pair selector, "1" to "6", copied from glbItemSelect in Form_Load. It picks the caption,
    ''' every table name and the list contents. Any other value matches none of the If chains.
    ''' </summary>
    Private locChama As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Removes every stored mapping of the selected pair after a confirmation and an authorization
    ''' check, then reloads. The whole table is emptied, since there is no per-row delete.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo trata
        Dim msg As String
        msg = "Confirma a exclusão ?"
        If supFMsgBox(msg, vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = 11
            ' Authorization is checked only after the user confirms. A refusal resets the pointer
            ' and leaves without touching the database.
            If supVerificaAutorizacao(sbbButtonBar.Menu, _
                                      sbbButtonBar.ActiveButton.Name) = False Then
                Screen6.MousePointer = 0
                Exit Sub
            End If
            ' Begins the transaction that the rollback or commit below ends.
            supBeginTrans() ' inicia a transação

            ' These are the same tables Grava rewrites, so this removes exactly what saving
            ' creates.
            If locChama = "1" Then
                glbSQL = "DELETE from PRIDEMEX2Vinculo"
            ElseIf locChama = "2" Then
                glbSQL = "DELETE from PRIDEMEXEstadoCivilTC"
            ElseIf locChama = "3" Then
                glbSQL = "DELETE from PRIDEMEXTipoEmpresa"
            ElseIf locChama = "4" Then
                glbSQL = "DELETE from PRIDEMEXGrauDependencia"
            ElseIf locChama = "5" Then
                glbSQL = "DELETE from PRIDEMEX2NivelEscola"
            ElseIf locChama = "6" Then
                glbSQL = "DELETE from PRIDEMEXTipoPrevidencia"
            End If

            ' A failed DELETE is rolled back, so the table keeps its rows. In both cases the grid
            ' is reloaded next.
            If Not supCreateRecordset(glbSQL, 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.tpExecute, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If

            ' Rebuilds locArray and the grid from the database. After a successful delete, every
            ' row shows a blank mapping.
            Leitura()

        End If
        Screen6.MousePointer = 0
        Exit Sub

trata:
        ' supVerificaErro picks the recovery: 1 retries the failing statement through Resume, and
        ' 2 clears the form through supLimpaForm. Any other result simply ends the handler.
        Select Case supVerificaErro(Err)
            Case 1 'resume
                Resume
            Case 2 ' sair
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Replaces the whole mapping table with the grid contents. It deletes everything, then inserts
    ''' one row per entry with a non-blank mapping, inside one transaction so the delete and the
    ''' inserts are committed together.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim locCont As Short

        Screen6.MousePointer = 11
        On Error GoTo trata
        If supVerificaAutorizacao(sbbButtonBar.Menu, _
                                  sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        supBeginTrans()

        If locChama = "1" Then
            glbSQL = "DELETE from PRIDEMEX2Vinculo"
        ElseIf locChama = "2" Then
            glbSQL = "DELETE from PRIDEMEXEstadoCivilTC"
        ElseIf locChama = "3" Then
            glbSQL = "DELETE from PRIDEMEXTipoEmpresa"
        ElseIf locChama = "4" Then
            glbSQL = "DELETE from PRIDEMEXGrauDependencia"
        ElseIf locChama = "5" Then
            glbSQL = "DELETE from PRIDEMEX2NivelEscola"
        ElseIf locChama = "6" Then
            glbSQL = "DELETE from PRIDEMEXTipoPrevidencia"
        End If


        ' A failure of this DELETE, or of any INSERT below, jumps to the error handler before the
        ' commit is reached.
        If Not supCreateRecordset(glbSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.tpExecute, glbPlataforma) Then
            GoTo trata
        End If

        ' Starts at slot 0. That slot's campo3 is never filled by Leitura, so it falls into the
        ' empty branch and produces no INSERT.
        For locCont = 0 To UBound6(locArray, 1)

            ' Entries without a mapping are skipped, so a source code with no chosen target has no
            ' row in the table after saving.
            If Trim(locArray(locCont).campo3) = "" Then

            Else

                ' campo1 goes into the SQL as it stands, while campo3 passes through Val, which
                ' keeps only the leading number. For this pair and pair 5, only the first three
                ' characters are read: "007-abc" becomes "007" and then 7, and a plain "7" stays
                ' 7.
                If locChama = "1" Then
                    glbSQL = "INSERT into PRIDEMEX2Vinculo (cdVinculo,cdVinculoPridemex) "
                    glbSQL = glbSQL & "Values (" & locArray(locCont).campo1 & "," & Val(Mid(locArray(locCont).campo3, 1, 3)) & ")"
                ElseIf locChama = "2" Then
                    glbSQL = "INSERT into PRIDEMEXEstadoCivilTC (CdEstadoCivil,cdEstadoCivilTC) "
                    ' Val stops at the first character that cannot continue a number, so "3" gives
                    ' 3 and "12-abc" gives 12.
                    glbSQL = glbSQL & "Values (" & locArray(locCont).campo1 & "," & Val(locArray(locCont).campo3) & ")"
                ElseIf locChama = "3" Then
                    glbSQL = "INSERT into PRIDEMEXTipoEmpresa (CdTipoEmpresa,cdTipoEnte) "
                    glbSQL = glbSQL & "Values (" & locArray(locCont).campo1 & "," & Val(locArray(locCont).campo3) & ")"
                ElseIf locChama = "4" Then
                    glbSQL = "INSERT into PRIDEMEXGrauDependencia (CdGrauDependencia,cdGrauParentesco) "
                    glbSQL = glbSQL & "Values (" & locArray(locCont).campo1 & "," & Val(locArray(locCont).campo3) & ")"
                ElseIf locChama = "5" Then
                    glbSQL = "INSERT into PRIDEMEX2NivelEscola (cdNivelEscola,cdNivelEscolaPridemex) "
                    glbSQL = glbSQL & "Values (" & locArray(locCont).campo1 & "," & Val(Mid(locArray(locCont).campo3, 1, 3)) & ")"
                ElseIf locChama = "6" Then
                    glbSQL = "INSERT into PRIDEMEXTipoPrevidencia (CdTipoPrevidencia,cdTipoPrevidenciaTC) "
                    ' Pair 6 keeps labels such as "2-FEDERAL" in campo3. Val reads the leading
                    ' digit, so 2 is stored.
                    glbSQL = glbSQL & "Values (" & locArray(locCont).campo1 & "," & Val(locArray(locCont).campo3) & ")"
                End If

                If Not supCreateRecordset(glbSQL, 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.tpExecute, glbPlataforma) Then
                    GoTo trata
                End If

            End If

        Next

        ' Reached only after the DELETE and every INSERT succeeded.
        supCommitTrans()

        ' Save is disabled again before supFechaForm is called.
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        supFechaForm()
        Screen6.MousePointer = 0
        Exit Sub
trata:
        ' 1 retries the failing statement. 2 only restores the mouse pointer.
        Select Case supVerificaErro(Err)
            Case 1 ' resume
                Resume
            Case 2 ' sair
                Screen6.MousePointer = 0
        End Select
    End Sub

    ''' <summary>
    ''' Blanks the mappings in memory only. Nothing is written until Grava runs.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()

            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the selector once, sets the caption for the chosen pair, prepares the grid's value
    ''' list and fills everything through Leitura.
    ''' </summary>
    Private Sub Form_Load()
        Try
            locChama = glbItemSelect

            If locChama = "1" Then
                Me.Caption = "Vínculo Empregatício – Vínculo Empregatício PRIDEMEX-Nota 3"
            ElseIf locChama = "2" Then
                Me.Caption = "Estado Civil - Estado Civil PRIDEMEX-Nota 6"
            ElseIf locChama = "3" Then
                Me.Caption = "Tipo de Empresa - Vínculo Anterior PRIDEMEX-Nota 9"
            ElseIf locChama = "4" Then
                Me.Caption = "Grau de Parentesco - Grau de Parentesco PRIDEMEX-Nota 5"
            ElseIf locChama = "5" Then
                Me.Caption = "Grau de Instrução – Grau Instrução PRIDEMEX-Nota 10"
            ElseIf locChama = "6" Then
                Me.Caption = "Tipo Previdência - Tipo Previdência PRIDEMEX-Nota 8"
            End If

            Screen6.MousePointer = 11
            ajustaPropriedadesPadrao(Me)

            ' Column 3 is the mapping column. Fetch and CellValidate both tie it to campo3, and
            ' the drop-down entries Leitura writes belong to it.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17

            Leitura()

            Screen6.MousePointer = 0
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Works in two stages. The first fills the grid's drop-down list (entries counted from 1) with
    ''' the target codes of the chosen pair, from a lookup table for pairs 1, 2, 4 and 5 or from
    ''' fixed entries for pairs 3 and 6. The second stage, at Monta, rebuilds locArray from the
    ''' source table, looks up each entry's stored mapping, and then sizes the grid to the entry
    ''' count.
    ''' </summary>
    Private Sub Leitura()

        Dim locRst As DAORecordset
        Dim locCont As Short
        Dim locRst2 As DAORecordset

        ' Pair 3 has three fixed target codes, so no query is needed and the list stage ends here.
        If locChama = "3" Then
            Me.trgVinculo.VListData(1) = "1"
            Me.trgVinculo.VListText(1) = "1-Atividade Privada"
            Me.trgVinculo.VListData(2) = "2"
            Me.trgVinculo.VListText(2) = "2-Atividade Rural"
            Me.trgVinculo.VListData(3) = "3"
            Me.trgVinculo.VListText(3) = "3-Serviço Público"
            GoTo Monta
        End If

        If locChama = "1" Then
            ' Each lookup table is read in code order, so the drop-down follows the codes.
            glbSQL = "Select * from PRIDEMEXVinculo order by cdVinculo"
        ElseIf locChama = "2" Then
            glbSQL = "Select * from PRIDEMEXEstadoCivil order by cdEstadoCivil"
        ElseIf locChama = "4" Then
            glbSQL = "Select * from PRIDEMEXGrauParentesco order by cdGrauParentesco"
        ElseIf locChama = "5" Then
            glbSQL = "Select * from PRIDEMEXNivelEscolad order by cdNivel"
        Else
            ' Pair 6, and any unknown selector, skip the list query. Pair 6 gets its list at the
            ' end of the Monta stage.
            GoTo Monta
        End If

        If Not supCreateRecordset(glbSQL, 0, _
                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                         TipoRecordset.tpCreateBofEofRecordset, _
                         glbPlataforma, locRst) Then
            Exit Sub
        End If
        ' List entries start at 1, and one is written per lookup row in query order.
        locCont = 1
        While locRst.EOF = False

            If locChama = "1" Then
                ' Data uses "###" (no padding), while the text uses "000" for pairs 1 and 5. For
                ' code 7, the data is "7" and the text is "007-" plus the description. Stored
                ' mappings are also formatted with "###", matching the data form.
                Me.trgVinculo.VListData(locCont) = Format6(locRst("cdVinculo").Value, "###", 0, 0)
                Me.trgVinculo.VListText(locCont) = Format6(locRst("cdVinculo").Value, "000", 0, 0) & "-" & locRst("dsVinculo").Value
            ElseIf locChama = "2" Then
                Me.trgVinculo.VListData(locCont) = Format6(locRst("cdEstadoCivil").Value, "###", 0, 0)
                Me.trgVinculo.VListText(locCont) = Format6(locRst("cdEstadoCivil").Value, "###", 0, 0) & "-" & locRst("DSEstadoCivil").Value
            ElseIf locChama = "4" Then
                Me.trgVinculo.VListData(locCont) = Format6(locRst("cdGrauParentesco").Value, "###", 0, 0)
                Me.trgVinculo.VListText(locCont) = Format6(locRst("cdGrauParentesco").Value, "###", 0, 0) & "-" & locRst("dsGrauParentesco").Value
            ElseIf locChama = "5" Then
                Me.trgVinculo.VListData(locCont) = Format6(locRst("cdNivel").Value, "###", 0, 0)
                Me.trgVinculo.VListText(locCont) = Format6(locRst("cdNivel").Value, "000", 0, 0) & "-" & locRst("dsNivel").Value
            End If

            locCont = locCont + 1
            locRst.MoveNext()
        End While

        locRst.Close()

Monta:

        ' Resets to a single slot 0. Each source row then grows the array by one, so UBound equals
        ' the number of loaded rows.
        ReDim locArray(0)
        If locChama = "1" Then
            glbSQL = "Select * from VinculoEmpregaticio order by CdVinculoEmpregaticio"

            If Not supCreateRecordset(glbSQL, 0, _
                             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                             TipoRecordset.tpCreateBofEofRecordset, _
                             glbPlataforma, locRst) Then
                Exit Sub
            End If

            While locRst.EOF = False
                ' Grows the array first, then writes to the new last index, which is why every
                ' assignment here indexes with UBound6.
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = locRst("cdVinculoEmpregaticio").Value
                locArray(UBound6(locArray, 1)).campo2 = locRst("DsVinculoEmpregaticio").Value

                ' One query per source row finds its stored mapping, with the source code
                ' concatenated into the WHERE clause.
                glbSQL = "Select * from PRIDEMEX2Vinculo Where cdVinculo = " & locRst("cdVinculoEmpregaticio").Value
                If Not supCreateRecordset(glbSQL, 0, _
                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                 TipoRecordset.tpCreateBofEofRecordset, _
                                 glbPlataforma, locRst2) Then
                    Exit Sub
                End If

                ' No mapping row gives a blank campo3, which the grid shows empty and Grava skips.
                If locRst2.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    locArray(UBound6(locArray, 1)).campo3 = Format6(locRst2("cdVinculoPridemex").Value, "###", 0, 0)
                End If

                locRst2.Close()

                locRst.MoveNext()

            End While

            locRst.Close()

        ElseIf locChama = "2" Then
            glbSQL = "Select * from EstadoCivil order by cdEstadoCivil"
            If Not supCreateRecordset(glbSQL, 0, _
                             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                             TipoRecordset.tpCreateBofEofRecordset, _
                             glbPlataforma, locRst) Then
                Exit Sub
            End If

            While locRst.EOF = False
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = locRst("cdEstadoCivil").Value
                locArray(UBound6(locArray, 1)).campo2 = locRst("DSEstadoCivil").Value

                glbSQL = "Select * from PRIDEMEXEstadoCivilTC Where CdEstadoCivil = " & locRst("cdEstadoCivil").Value
                If Not supCreateRecordset(glbSQL, 0, _
                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                 TipoRecordset.tpCreateBofEofRecordset, _
                                 glbPlataforma, locRst2) Then
                    ' For this pair and the ones below, a failed lookup is treated the same as
                    ' having no mapping.
                    locArray(UBound6(locArray, 1)).campo3 = ""
                ElseIf locRst2.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    locArray(UBound6(locArray, 1)).campo3 = Format6(locRst2("cdEstadoCivilTC").Value, "###", 0, 0)
                End If

                locRst2.Close()

                locRst.MoveNext()

            End While

            locRst.Close()

        ElseIf locChama = "3" Then

            ' Pair 3 takes its source rows from TipoEmpresa. Its targets are the three fixed
            ' entries written at the start.
            glbSQL = "Select * from TipoEmpresa order by cdTipoEmpresa"
            If Not supCreateRecordset(glbSQL, 0, _
                             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                             TipoRecordset.tpCreateBofEofRecordset, _
                             glbPlataforma, locRst) Then
                Exit Sub
            End If

            While locRst.EOF = False
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = locRst("cdTipoEmpresa").Value
                locArray(UBound6(locArray, 1)).campo2 = locRst("dsTipoEmpresa").Value

                glbSQL = "Select * from PRIDEMEXTipoEmpresa Where CdTipoEmpresa = " & locRst("cdTipoEmpresa").Value
                If Not supCreateRecordset(glbSQL, 0, _
                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                 TipoRecordset.tpCreateBofEofRecordset, _
                                 glbPlataforma, locRst2) Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                ElseIf locRst2.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    locArray(UBound6(locArray, 1)).campo3 = Format6(locRst2("cdtipoEnte").Value, "###", 0, 0)
                End If

                locRst2.Close()

                locRst.MoveNext()

            End While

            locRst.Close()

        ElseIf locChama = "4" Then

            glbSQL = "Select * from GrauDependencia order by cdGrauDependencia"
            If Not supCreateRecordset(glbSQL, 0, _
                             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                             TipoRecordset.tpCreateBofEofRecordset, _
                             glbPlataforma, locRst) Then
                Exit Sub
            End If

            While locRst.EOF = False
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = locRst("cdGrauDependencia").Value
                locArray(UBound6(locArray, 1)).campo2 = locRst("dsGrauDependencia").Value

                glbSQL = "Select * from PRIDEMEXGrauDependencia Where CdGrauDependencia = " & locRst("cdGrauDependencia").Value
                If Not supCreateRecordset(glbSQL, 0, _
                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                 TipoRecordset.tpCreateBofEofRecordset, _
                                 glbPlataforma, locRst2) Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                ElseIf locRst2.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    locArray(UBound6(locArray, 1)).campo3 = Format6(locRst2("cdGrauParentesco").Value, "###", 0, 0)
                End If

                locRst2.Close()

                locRst.MoveNext()

            End While

            locRst.Close()

        ElseIf locChama = "5" Then

            ' Pair 5 finds mappings through cdNivelEscola, matched against the source row's
            ' cdGrauInstrucao.
            glbSQL = "Select * from GrauInstrucao order by cdGrauInstrucao"
            If Not supCreateRecordset(glbSQL, 0, _
                             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                             TipoRecordset.tpCreateBofEofRecordset, _
                             glbPlataforma, locRst) Then
                Exit Sub
            End If

            While locRst.EOF = False
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = locRst("cdGrauInstrucao").Value
                locArray(UBound6(locArray, 1)).campo2 = locRst("dsGrauInstrucao").Value

                glbSQL = "Select * from PRIDEMEX2NivelEscola Where cdNivelEscola = " & locRst("cdGrauInstrucao").Value
                If Not supCreateRecordset(glbSQL, 0, _
                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                 TipoRecordset.tpCreateBofEofRecordset, _
                                 glbPlataforma, locRst2) Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                ElseIf locRst2.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    locArray(UBound6(locArray, 1)).campo3 = Format6(locRst2("cdNivelEscolaPridemex").Value, "###", 0, 0)
                End If

                locRst2.Close()

                locRst.MoveNext()

            End While

            locRst.Close()

        ElseIf locChama = "6" Then

            ' Pair 6 has no source table. Its six source codes and descriptions are fixed here,
            ' each followed by a lookup of its stored target.
            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            locArray(UBound6(locArray, 1)).campo1 = "1"
            locArray(UBound6(locArray, 1)).campo2 = "INSS Normal"

            glbSQL = "Select * from PRIDEMEXTipoPrevidencia Where cdTipoPrevidencia = 1"
            If Not supCreateRecordset(glbSQL, 0, _
                                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                         TipoRecordset.tpCreateBofEofRecordset, _
                                         glbPlataforma, locRst2) Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2.EOF Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 0 Then
                locArray(UBound6(locArray, 1)).campo3 = "0-Sem Contribuição Previdenciária"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 1 Then
                locArray(UBound6(locArray, 1)).campo3 = "1-INSS"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 2 Then
                locArray(UBound6(locArray, 1)).campo3 = "2-FEDERAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 3 Then
                locArray(UBound6(locArray, 1)).campo3 = "3-MUNICIPAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 4 Then
                locArray(UBound6(locArray, 1)).campo3 = "4-ESTADUAL"
            End If

            locRst2.Close()

            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            locArray(UBound6(locArray, 1)).campo1 = "2"
            locArray(UBound6(locArray, 1)).campo2 = "INSS Empresa"

            glbSQL = "Select * from PRIDEMEXTipoPrevidencia Where cdTipoPrevidencia = 2"
            If Not supCreateRecordset(glbSQL, 0, _
                                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                         TipoRecordset.tpCreateBofEofRecordset, _
                                         glbPlataforma, locRst2) Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2.EOF Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 0 Then
                locArray(UBound6(locArray, 1)).campo3 = "0-Sem Contribuição Previdenciária"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 1 Then
                locArray(UBound6(locArray, 1)).campo3 = "1-INSS"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 2 Then
                locArray(UBound6(locArray, 1)).campo3 = "2-FEDERAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 3 Then
                locArray(UBound6(locArray, 1)).campo3 = "3-MUNICIPAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 4 Then
                locArray(UBound6(locArray, 1)).campo3 = "4-ESTADUAL"
            End If

            locRst2.Close()

            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            locArray(UBound6(locArray, 1)).campo1 = "3"
            locArray(UBound6(locArray, 1)).campo2 = "Fundo Previdência"

            glbSQL = "Select * from PRIDEMEXTipoPrevidencia Where cdTipoPrevidencia = 3"
            If Not supCreateRecordset(glbSQL, 0, _
                                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                         TipoRecordset.tpCreateBofEofRecordset, _
                                         glbPlataforma, locRst2) Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2.EOF Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 0 Then
                locArray(UBound6(locArray, 1)).campo3 = "0-Sem Contribuição Previdenciária"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 1 Then
                locArray(UBound6(locArray, 1)).campo3 = "1-INSS"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 2 Then
                locArray(UBound6(locArray, 1)).campo3 = "2-FEDERAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 3 Then
                locArray(UBound6(locArray, 1)).campo3 = "3-MUNICIPAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 4 Then
                locArray(UBound6(locArray, 1)).campo3 = "4-ESTADUAL"
            End If

            locRst2.Close()

            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            locArray(UBound6(locArray, 1)).campo1 = "4"
            locArray(UBound6(locArray, 1)).campo2 = "Fundo Previdência + INSS Normal"

            glbSQL = "Select * from PRIDEMEXTipoPrevidencia Where cdTipoPrevidencia = 4"
            If Not supCreateRecordset(glbSQL, 0, _
                                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                         TipoRecordset.tpCreateBofEofRecordset, _
                                         glbPlataforma, locRst2) Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2.EOF Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 0 Then
                locArray(UBound6(locArray, 1)).campo3 = "0-Sem Contribuição Previdenciária"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 1 Then
                locArray(UBound6(locArray, 1)).campo3 = "1-INSS"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 2 Then
                locArray(UBound6(locArray, 1)).campo3 = "2-FEDERAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 3 Then
                locArray(UBound6(locArray, 1)).campo3 = "3-MUNICIPAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 4 Then
                locArray(UBound6(locArray, 1)).campo3 = "4-ESTADUAL"
            End If

            locRst2.Close()

            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            locArray(UBound6(locArray, 1)).campo1 = "5"
            locArray(UBound6(locArray, 1)).campo2 = "Fundo Previdência + INSS Empresa"

            glbSQL = "Select * from PRIDEMEXTipoPrevidencia Where cdTipoPrevidencia = 5"
            If Not supCreateRecordset(glbSQL, 0, _
                                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                         TipoRecordset.tpCreateBofEofRecordset, _
                                         glbPlataforma, locRst2) Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2.EOF Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 0 Then
                locArray(UBound6(locArray, 1)).campo3 = "0-Sem Contribuição Previdenciária"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 1 Then
                locArray(UBound6(locArray, 1)).campo3 = "1-INSS"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 2 Then
                locArray(UBound6(locArray, 1)).campo3 = "2-FEDERAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 3 Then
                locArray(UBound6(locArray, 1)).campo3 = "3-MUNICIPAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 4 Then
                locArray(UBound6(locArray, 1)).campo3 = "4-ESTADUAL"
            End If

            locRst2.Close()

            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            locArray(UBound6(locArray, 1)).campo1 = "6"
            locArray(UBound6(locArray, 1)).campo2 = "Não Desconta"

            glbSQL = "Select * from PRIDEMEXTipoPrevidencia Where cdTipoPrevidencia = 6"
            If Not supCreateRecordset(glbSQL, 0, _
                                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                         TipoRecordset.tpCreateBofEofRecordset, _
                                         glbPlataforma, locRst2) Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2.EOF Then
                locArray(UBound6(locArray, 1)).campo3 = ""
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 0 Then
                locArray(UBound6(locArray, 1)).campo3 = "0-Sem Contribuição Previdenciária"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 1 Then
                locArray(UBound6(locArray, 1)).campo3 = "1-INSS"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 2 Then
                locArray(UBound6(locArray, 1)).campo3 = "2-FEDERAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 3 Then
                locArray(UBound6(locArray, 1)).campo3 = "3-MUNICIPAL"
            ElseIf locRst2("cdTipoPrevidenciaTC").Value = 4 Then
                locArray(UBound6(locArray, 1)).campo3 = "4-ESTADUAL"
            End If

            locRst2.Close()

            ' Five fixed target codes, 0 to 4, for the drop-down. They are written here because
            ' the list stage skipped pair 6.
            Me.trgVinculo.VListData(1) = "0"
            Me.trgVinculo.VListText(1) = "0-Sem Contribuição Previdenciária"
            Me.trgVinculo.VListData(2) = "1"
            Me.trgVinculo.VListText(2) = "1-INSS"
            Me.trgVinculo.VListData(3) = "2"
            Me.trgVinculo.VListText(3) = "2-FEDERAL"
            Me.trgVinculo.VListData(4) = "3"
            Me.trgVinculo.VListText(4) = "3-MUNICIPAL"
            Me.trgVinculo.VListData(5) = "4"
            Me.trgVinculo.VListText(5) = "4-ESTADUAL"

        End If

        ' Row count equals UBound because slot 0 is not shown. With six entries filled, UBound is
        ' 6 and the grid shows rows 1 to 6. With none, it is 0.
        Me.trgVinculo.Rows = UBound6(locArray, 1)
        ' Keeps the row index that was current before the reset below, stored as trimmed text.
        Me.trgVinculo.Tag = Trim(Str6(Me.trgVinculo.RowIndex))

        Me.trgVinculo.RowIndex = 1
        ' Places the cursor on row 1 at the first editable column, then redraws so Fetch reads
        ' every cell again.
        Me.trgVinculo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(Me.trgVinculo)
        Me.trgVinculo.Refresh(0)
    End Sub

    ''' <summary>
    ''' Disables Save and Delete, blanks every campo3 (slot 0 included) and redraws. The database is
    ''' not touched.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
            Me.sbbButtonBar.ButtonEnabled("Exclui") = False

            Dim locCont As Short

            For locCont = 0 To UBound6(locArray, 1)
                locArray(locCont).campo3 = ""
            Next

            Me.trgVinculo.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any click moves the cursor to column 3, the only column CellValidate stores.
    ''' </summary>
    Private Sub trgVinculo_click() Handles trgVinculo.Click
        Try
            Me.trgVinculo.ColumnIndex() = 3
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a help context for the code and description columns. Column 3 keeps whatever was set
    ''' before.
    ''' </summary>
    Private Sub trgVinculo_ColumnChange() Handles trgVinculo.ColumnChange
        Try
            Select Case Me.trgVinculo.ColumnIndex
                Case 1
                    Me.trgVinculo.HelpContextID = 314110
                Case 2
                    Me.trgVinculo.HelpContextID = 314120

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls cell values here on demand. Row indexes locArray directly, so row 1 reads
    ''' entry 1 and slot 0 is never shown. The source code is trimmed, and the other columns are
    ''' returned as stored.
    ''' </summary>
    Private Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Save and Delete are enabled only when the first row has a mapping; the other rows are not
    ''' checked. The grid is then validated through the shared helpers, returning to the cell when
    ''' supTGLostFocus reports 1.
    ''' </summary>
    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Try
            If locArray(1).campo3 <> "" Then Me.sbbButtonBar.ButtonEnabled("Grava") = True
            If locArray(1).campo3 <> "" Then Me.sbbButtonBar.ButtonEnabled("Exclui") = True
            If supTGLostFocus(Me.trgVinculo) = 1 Then supVoltaCampo(Me.trgVinculo)
            supValidaCampo(Me.trgVinculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an edited column 3 value back into locArray, where Grava reads it. Edits in other
    ''' columns are not kept.
    ''' </summary>
    Private Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            Select Case col
                Case 3
                    locArray(Row).campo3 = Value

            End Select

            ' Sets RefreshRow to 0 after every validation, whatever the column.
            Me.trgVinculo.RefreshRow = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region


End Class
