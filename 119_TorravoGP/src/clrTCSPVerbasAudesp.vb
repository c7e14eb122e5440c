' Controller for a form that maintains which payroll items (verbas) are reported to the TCE. It
' keeps seven editable lists in typQualquer arrays that feed grids through Fetch and CellValidate
' handlers, plus a data-bound link grid handled by clsTCSPVinculoBLL and a prefix kept in
' TCSP_VERBAS_VINCULO_PARAMETRIZACAO. Form_Load and sbbButtonBar_Limpa reset the arrays, build the
' link grid and call Leitura, which loads each list by TpVerba and appends one blank trailing row.
' IncluiNovaLinha and excluiLinha keep each array's UBound equal to its grid's row count while the
' user edits. sbbButtonBar_Grava validates every list and the link grid, then in one transaction
' replaces the TCSPVerbasAudesp rows for TpVerba 1 to 7 and saves the link rows through the BLL.
Imports VBLibrary

Imports SULibrary
Imports GP.DAO
Imports SUControls

'Objetivo.....: Cadastro de Verbas utilizadas para envio ao TCE
Public Class clrTCSPVerbasAudesp
    Inherits SUControlador


    ''' <summary>
    ''' Selects the list that IncluiNovaLinha and excluiLinha act on. Base, Funcao, Outras,
    ''' Desconto, FGTS, PrevGeral and PrevRegime map to the Remuneracao, Faltas, Outras, Liquido,
    ''' VerbasFGTS, VerbasPrev and VerbasPrevRegime arrays. Diarias and Previdencia match no Case
    ''' branch in either method. These values are not the TpVerba codes written to the table: Base
    ''' is 0 here but is saved as TpVerba 1.
    ''' </summary>
    Private Enum Tabela
        Base = 0
        Funcao = 1
        Outras = 2
        Desconto = 3
        FGTS = 4
        PrevGeral = 5
        PrevRegime = 6
        Diarias = 7
        Previdencia = 8
    End Enum

    ''' <summary>
    ''' Rows of tgrRemuneracao, saved as TpVerba 1. Element 0 is never shown and element i is grid
    ''' row i. campo1 to campo4 hold the code, the description, the operation ("+" or "-") and the
    ''' value indicator ("M" or "I"). After loading, the last element is a blank row, and its empty
    ''' campo1 is where the save loops stop.
    ''' </summary>
    Private glfTabelaRemuneracao() As typQualquer
    ''' <summary>
    ''' Rows of TgrFaltas, saved as TpVerba 2, with the same 1-based layout and blank trailing row
    ''' as glfTabelaRemuneracao.
    ''' </summary>
    Private glfTabelaFaltas() As typQualquer
    ''' <summary>
    ''' Rows of tgrOutras, saved as TpVerba 3, same layout.
    ''' </summary>
    Private glfTabelaOutras() As typQualquer
    ''' <summary>
    ''' Rows of tgrLiquido, saved as TpVerba 4, same layout.
    ''' </summary>
    Private glfTabelaLiquido() As typQualquer
    ''' <summary>
    ''' Only Inicializacao_de_Campos and sbbButtonBar_Limpa touch this array. No grid reads it and
    ''' the save does not write it.
    ''' </summary>
    Private glfTabelaPrevidencia() As typQualquer
    ''' <summary>
    ''' Reset and tested exactly like glfTabelaPrevidencia. No grid reads it and it is not saved.
    ''' </summary>
    Private glfTabelaDiarias() As typQualquer
    ''' <summary>
    ''' Rows of trgVerbasFGTS on tab 5, saved as TpVerba 5. Unlike the first four lists, it may hold
    ''' no filled rows when the user saves.
    ''' </summary>
    Private glfTabelaVerbasFGTS() As typQualquer
    ''' <summary>
    ''' Rows of trgVerbasPrevGeral on tab 6, saved as TpVerba 6. When no TpVerba 6 rows are stored
    ''' yet, Leitura fills it with a default set.
    ''' </summary>
    Private glfTabelaVerbasPrev() As typQualquer
    ''' <summary>
    ''' Rows of trgVerbasPrevRegime on tab 7, saved as TpVerba 7, with no default set.
    ''' </summary>
    Private glfTabelaVerbasPrevRegime() As typQualquer

    ''' <summary>
    ''' Wrapper that binds trgVerbasVinculo to a data set. Its Dados holds the link rows that the
    ''' save passes to the BLL. Because the field is WithEvents, glfGridVinculo_CellValidate follows
    ''' whichever instance subInicializaGridVinculo assigned last.
    ''' </summary>
    Private WithEvents glfGridVinculo As clsGridData

    ''' <summary>
    ''' Prefix as last read by CarregarPrefixoVerbas. The save compares the trimmed mask text
    ''' against it to decide whether to ask for confirmation and rewrite the prefix. It stays empty
    ''' while the parameter table has no row.
    ''' </summary>
    Private prefixoVerbas As String = String.Empty
    ''' <summary>
    ''' DataAlteracao of the parameter row, set only when CarregarPrefixoVerbas finds a row.
    ''' </summary>
    Private dataAlteracaoPrefixoVerbas As Date = Nothing

    ''' <summary>
    ''' Backing field for glfVinculo. It stays Nothing until the property is first read.
    ''' </summary>
    Private glfVinculoInstancia As clsTCSPVinculoBLL

    ''' <summary>
    ''' Lazily creates the BLL on first read, so every handler shares one instance. That instance
    ''' carries the message text (DsMensagem, DsVerba) and the excluded IDs that later calls depend
    ''' on. Assigning a new value replaces all of that shared state.
    ''' </summary>
    Private Property glfVinculo As clsTCSPVinculoBLL
        Get
            If glfVinculoInstancia Is Nothing Then
                glfVinculoInstancia = New clsTCSPVinculoBLL
            End If
            Return glfVinculoInstancia
        End Get
        Set(ByVal value As clsTCSPVinculoBLL)
            glfVinculoInstancia = value
        End Set
    End Property

    ''' <summary>
    ''' Checks an edited link-grid cell before it is accepted; setting Cancel keeps the cell in
    ''' edit. Dados is moved to Row first, so FieldByName reads and writes the edited row and not
    ''' whichever row was current before.
    ''' </summary>
    Public Sub glfGridVinculo_CellValidate(ByVal Row As Integer, ByVal col As Short, _
                                                ByVal ColumnName As String, ByVal Value As String, _
                                                ByRef Cancel As Boolean) Handles glfGridVinculo.ValidateCell
        Try
            glfGridVinculo.Dados.Index = Row

            Select Case ColumnName
                ' The BLL looks up the code. On success its description is written into DsVerba of
                ' the same row; otherwise the BLL's message is shown and the edit is refused.
                ' CShort throws for non-numeric text or values above 32767, and the Catch then
                ' passes the error to supTrataErro.
                Case "CdVerba"
                    If glfVinculo.ObtemDsVerba(CShort(Value)) Then
                        glfGridVinculo.Dados.FieldByName("DsVerba").AsString = glfVinculo.DsVerba
                    Else
                        supSMsgBox(glfVinculo.DsMensagem, vbExclamation)
                        Cancel = True
                    End If
                ' Key 0 is the blank combo item. A row with a TCE code such as 107 therefore
                ' cannot keep a blank calculation indicator, while rows whose CODIGO_TCE is 0 may
                ' leave it blank.
                Case "INDICADOR_CALCULO"
                    If glfGridVinculo.Dados.FieldByName("CODIGO_TCE").AsInteger <> 0 And Trim(Value) = "0" Then
                        ' Brings tab 4, which holds the link grid, forward before the message so
                        ' the offending cell is on screen.
                        picTabs.Tab = 4
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                    End If
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows tabs 0 to 3 (tgrRemuneracao, TgrFaltas, tgrOutras and tgrLiquido) and hides tabs 4 to
    ''' 7. Unlike optRemuneracao_Click it does not change the current tab.
    ''' </summary>
    Public Sub optAtosPessoal_Click()
        Try

            picTabs.TabVisible(0) = True
            picTabs.TabVisible(1) = True
            picTabs.TabVisible(2) = True
            picTabs.TabVisible(3) = True

            picTabs.TabVisible(4) = False
            picTabs.TabVisible(5) = False
            picTabs.TabVisible(6) = False
            picTabs.TabVisible(7) = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Inverse of optAtosPessoal_Click: hides tabs 0 to 3 and shows tabs 4 to 7 (link grid, FGTS,
    ''' general and own-regime lists).
    ''' </summary>
    Public Sub optRemuneracao_Click()
        Try

            picTabs.TabVisible(0) = False
            picTabs.TabVisible(1) = False
            picTabs.TabVisible(2) = False
            picTabs.TabVisible(3) = False

            picTabs.TabVisible(4) = True
            picTabs.TabVisible(5) = True
            picTabs.TabVisible(6) = True
            picTabs.TabVisible(7) = True

            ' Tab 4 is made current so that a visible tab is selected once tabs 0 to 3 are hidden.
            picTabs.Tab = 4

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus into the grid of the newly selected tab through supVoltaCampo, so typing goes
    ''' straight into it. Tab 4 has no branch, so the link grid keeps whatever focus state it had.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try

            Select Case picTabs.Tab
                ' Tab 0 passes focus to tgrRemuneracao only while optRemuneracao is selected. With
                ' optAtosPessoal selected, focus is left where it was.
                Case 0
                    If optRemuneracao.Value Then
                        supVoltaCampo(tgrRemuneracao)
                    End If
                Case 1
                    supVoltaCampo(TgrFaltas)
                Case 2
                    supVoltaCampo(tgrOutras)
                Case 3
                    supVoltaCampo(tgrLiquido)
                Case 5
                    supVoltaCampo(trgVerbasFGTS)
                Case 6
                    supVoltaCampo(trgVerbasPrevGeral)
                Case 7
                    supVoltaCampo(trgVerbasPrevRegime)
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Runs every validation first and stops at the first failure, placing the cursor on the
    ''' offending tab, row and column. Only when all checks pass does it verify authorization,
    ''' confirm a prefix change and write inside a transaction. After a commit the form is cleared
    ''' with supLimpaForm. Any write that fails rolls back and leaves the edits on screen.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try

            ' The first four lists need at least one code. Index 1 is the first visible row, so a
            ' list holding only its blank trailing row fails here.
            If glfTabelaRemuneracao(1).campo1 = "" Then
                supSMsgBox("Verbas devem ser Informadas!", vbExclamation)
                tgrRemuneracao.RowIndex = 1
                tgrRemuneracao.ColumnIndex = 1
                Exit Sub
            End If

            ' Every filled row needs "+" or "-" and "M" or "I" (any case). The loop ends at the
            ' first empty code, normally the blank trailing row. Example: row 1 = 10/+/M and row 2
            ' blank, so only row 1 is checked.
            For wRetIdx = 1 To UBound(glfTabelaRemuneracao)

                If glfTabelaRemuneracao(wRetIdx).campo1 = "" Then Exit For
                If Not (glfTabelaRemuneracao(wRetIdx).campo3 = "+" Or _
                        glfTabelaRemuneracao(wRetIdx).campo3 = "-") Then
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    ' Selecting optAtosPessoal and tab 0 brings the grid on screen before the
                    ' cursor goes to row wRetIdx, column 3 (operation). Column 4 is used for the
                    ' indicator below.
                    optAtosPessoal.Value = True
                    picTabs.Tab = 0
                    tgrRemuneracao.RowIndex = wRetIdx
                    tgrRemuneracao.ColumnIndex = 3
                    Exit Sub
                End If

                If Not (UCase(glfTabelaRemuneracao(wRetIdx).campo4) = "M" Or _
                        UCase(glfTabelaRemuneracao(wRetIdx).campo4) = "I") Then
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    optAtosPessoal.Value = True
                    picTabs.Tab = 0
                    tgrRemuneracao.RowIndex = wRetIdx
                    tgrRemuneracao.ColumnIndex = 4
                    Exit Sub
                End If

            Next

            ' Same rules for the TgrFaltas list. The empty-list case only positions the cursor on
            ' row 1, column 1 and does not change the option or tab.
            If glfTabelaFaltas(1).campo1 = "" Then
                supSMsgBox("Verbas devem ser Informadas!", vbExclamation)
                TgrFaltas.RowIndex = 1
                TgrFaltas.ColumnIndex = 1
                Exit Sub
            End If

            ' Failures in this loop switch to tab 1 before positioning the cursor.
            For wRetIdx = 1 To UBound(glfTabelaFaltas)

                If glfTabelaFaltas(wRetIdx).campo1 = "" Then Exit For
                If Not (glfTabelaFaltas(wRetIdx).campo3 = "+" Or _
                        glfTabelaFaltas(wRetIdx).campo3 = "-") Then
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    optAtosPessoal.Value = True
                    picTabs.Tab = 1
                    TgrFaltas.RowIndex = wRetIdx
                    TgrFaltas.ColumnIndex = 3
                    Exit Sub
                End If

                If Not (UCase(glfTabelaFaltas(wRetIdx).campo4) = "M" Or _
                        UCase(glfTabelaFaltas(wRetIdx).campo4) = "I") Then
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    optAtosPessoal.Value = True
                    picTabs.Tab = 1
                    TgrFaltas.RowIndex = wRetIdx
                    TgrFaltas.ColumnIndex = 4
                    Exit Sub
                End If

            Next

            ' For the tgrOutras list, the empty-list case also selects optAtosPessoal and tab 2,
            ' unlike the two lists above.
            If glfTabelaOutras(1).campo1 = "" Then
                supSMsgBox("Verbas devem ser Informadas!", vbExclamation)
                optAtosPessoal.Value = True
                picTabs.Tab = 2
                tgrOutras.RowIndex = 1
                tgrOutras.ColumnIndex = 1
                Exit Sub
            End If

            ' Filled tgrOutras rows are checked up to the first empty code, with failures shown on
            ' tab 2.
            For wRetIdx = 1 To UBound(glfTabelaOutras)

                If glfTabelaOutras(wRetIdx).campo1 = "" Then Exit For
                If Not (glfTabelaOutras(wRetIdx).campo3 = "+" Or _
                        glfTabelaOutras(wRetIdx).campo3 = "-") Then
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    optAtosPessoal.Value = True
                    picTabs.Tab = 2
                    tgrOutras.RowIndex = wRetIdx
                    tgrOutras.ColumnIndex = 3
                    Exit Sub
                End If

                If Not (UCase(glfTabelaOutras(wRetIdx).campo4) = "M" Or _
                        UCase(glfTabelaOutras(wRetIdx).campo4) = "I") Then
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    optAtosPessoal.Value = True
                    picTabs.Tab = 2
                    tgrOutras.RowIndex = wRetIdx
                    tgrOutras.ColumnIndex = 4
                    Exit Sub
                End If

            Next


            ' For the tgrLiquido list, the empty-list case also calls supVoltaCampo to give the
            ' grid focus.
            If glfTabelaLiquido(1).campo1 = "" Then
                supSMsgBox("Verbas devem ser Informadas!", vbExclamation)
                tgrLiquido.RowIndex = 1
                tgrLiquido.ColumnIndex = 1
                supVoltaCampo(tgrLiquido)
                Exit Sub
            End If

            ' Filled tgrLiquido rows are checked, with failures shown on tab 3.
            For wRetIdx = 1 To UBound(glfTabelaLiquido)

                If glfTabelaLiquido(wRetIdx).campo1 = "" Then Exit For
                If Not (glfTabelaLiquido(wRetIdx).campo3 = "+" Or _
                        glfTabelaLiquido(wRetIdx).campo3 = "-") Then
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    optAtosPessoal.Value = True
                    picTabs.Tab = 3
                    tgrLiquido.RowIndex = wRetIdx
                    tgrLiquido.ColumnIndex = 3
                    Exit Sub
                End If

                If Not (UCase(glfTabelaLiquido(wRetIdx).campo4) = "M" Or _
                        UCase(glfTabelaLiquido(wRetIdx).campo4) = "I") Then
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    optAtosPessoal.Value = True
                    picTabs.Tab = 3
                    tgrLiquido.RowIndex = wRetIdx
                    tgrLiquido.ColumnIndex = 4
                    Exit Sub
                End If

            Next

            ' The FGTS list has no minimum-row check, so only its filled rows are validated.
            ' Failures select optRemuneracao and tab 5.
            For wRetIdx = 1 To UBound(glfTabelaVerbasFGTS)

                If glfTabelaVerbasFGTS(wRetIdx).campo1 = "" Then Exit For
                If Not (glfTabelaVerbasFGTS(wRetIdx).campo3 = "+" Or _
                        glfTabelaVerbasFGTS(wRetIdx).campo3 = "-") Then
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    optRemuneracao.Value = True
                    supVoltaCampo(trgVerbasFGTS)
                    picTabs.Tab = 5
                    trgVerbasFGTS.RowIndex = wRetIdx
                    trgVerbasFGTS.ColumnIndex = 3
                    Exit Sub
                End If

                If Not (UCase(glfTabelaVerbasFGTS(wRetIdx).campo4) = "M" Or _
                        UCase(glfTabelaVerbasFGTS(wRetIdx).campo4) = "I") Then
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    optRemuneracao.Value = True
                    supVoltaCampo(trgVerbasFGTS)
                    picTabs.Tab = 5
                    trgVerbasFGTS.RowIndex = wRetIdx
                    trgVerbasFGTS.ColumnIndex = 4
                    Exit Sub
                End If

            Next

            ' Output values that ValidaCampoObrigatorio fills with the row and column to focus.
            Dim liLin As Int16
            Dim liCol As Int16

            ' ValidaCampoObrigatorio returns True when a required link-grid field is missing.
            ' DsMensagem then holds the text, and liLin and liCol hold the cell.
            If glfVinculo.ValidaCampoObrigatorio(glfGridVinculo.Dados, liLin, liCol) Then
                picTabs.Tab = 4
                supSMsgBox(glfVinculo.DsMensagem, vbExclamation)
                supVoltaCampo(trgVerbasVinculo)
                trgVerbasVinculo.RowIndex = liLin
                trgVerbasVinculo.ColumnIndex = liCol
                Exit Sub
            End If

            ' The result container decides success through its EhVerbaHrExtra field. When that is
            ' False, Menssagem holds the text and Linha holds the row as text, which is converted
            ' with CInt. The column reuses liCol from the previous check, because this result
            ' carries none.
            Dim clc = glfVinculo.EhVerbaVerbaHoraExtra(glfGridVinculo.Dados)
            If clc.Fields("EhVerbaHrExtra").AsBoolean = False Then
                picTabs.Tab = 4
                supSMsgBox(clc.Fields("Menssagem").AsString, vbExclamation)
                supVoltaCampo(trgVerbasVinculo)
                trgVerbasVinculo.RowIndex = CInt(clc.Fields("Linha").AsString)
                trgVerbasVinculo.ColumnIndex = liCol
                Exit Sub
            End If

            ' Filled rows of the general-regime list are validated; failures select optRemuneracao
            ' and tab 6.
            For wRetIdx = 1 To UBound(glfTabelaVerbasPrev)

                If glfTabelaVerbasPrev(wRetIdx).campo1 = "" Then Exit For
                If Not (glfTabelaVerbasPrev(wRetIdx).campo3 = "+" Or _
                        glfTabelaVerbasPrev(wRetIdx).campo3 = "-") Then
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    optRemuneracao.Value = True
                    supVoltaCampo(trgVerbasPrevGeral)
                    picTabs.Tab = 6
                    trgVerbasPrevGeral.RowIndex = wRetIdx
                    trgVerbasPrevGeral.ColumnIndex = 3
                    Exit Sub
                End If

                If Not (UCase(glfTabelaVerbasPrev(wRetIdx).campo4) = "M" Or _
                        UCase(glfTabelaVerbasPrev(wRetIdx).campo4) = "I") Then
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    optRemuneracao.Value = True
                    supVoltaCampo(trgVerbasPrevGeral)
                    picTabs.Tab = 6
                    trgVerbasPrevGeral.RowIndex = wRetIdx
                    trgVerbasPrevGeral.ColumnIndex = 4
                    Exit Sub
                End If

            Next

            ' Filled rows of the own-regime list are validated; failures select optRemuneracao and
            ' tab 7.
            For wRetIdx = 1 To UBound(glfTabelaVerbasPrevRegime)

                If glfTabelaVerbasPrevRegime(wRetIdx).campo1 = "" Then Exit For
                If Not (glfTabelaVerbasPrevRegime(wRetIdx).campo3 = "+" Or _
                        glfTabelaVerbasPrevRegime(wRetIdx).campo3 = "-") Then
                    supSMsgBox("Indique a operação(+/-).", vbExclamation)
                    optRemuneracao.Value = True
                    supVoltaCampo(trgVerbasPrevRegime)
                    picTabs.Tab = 7
                    trgVerbasPrevRegime.RowIndex = wRetIdx
                    trgVerbasPrevRegime.ColumnIndex = 3
                    Exit Sub
                End If

                If Not (UCase(glfTabelaVerbasPrevRegime(wRetIdx).campo4) = "M" Or _
                        UCase(glfTabelaVerbasPrevRegime(wRetIdx).campo4) = "I") Then
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                    optRemuneracao.Value = True
                    supVoltaCampo(trgVerbasPrevRegime)
                    picTabs.Tab = 7
                    trgVerbasPrevRegime.RowIndex = wRetIdx
                    trgVerbasPrevRegime.ColumnIndex = 4
                    Exit Sub
                End If

            Next

            ' Authorization is checked only after every validation has passed. A refusal ends the
            ' save before anything is written.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim prefixo = mskPrefixo.Text.Trim
            ' Despite its name, naoSalvarPrefixo is True when the prefix differs from the loaded
            ' one, and that is the case in which the prefix is written. Example: loaded "AB",
            ' typed "AC " gives "AC" <> "AB", so the user is asked and the prefix is saved. Typed
            ' "AB" asks and writes nothing.
            Dim naoSalvarPrefixo = prefixoVerbas <> prefixo
            If naoSalvarPrefixo Then
                ' Answering No abandons the whole save, not just the prefix change.
                If supFMsgBox("O prefixo das verbas remuneratórias foi modificado, é possível o reenvio com o novo prefixo ao TCE caso já tenham sido enviadas." & vbNewLine & "Confirma alteração?" _
                             , vbQuestion + vbYesNo, 0) = vbNo Then Exit Sub
            End If

            ' Everything from here to the commit runs inside one transaction. Each failing step
            ' calls supRollback and exits before supLimpaForm.
            supBeginTrans()

            Try
                ' The prefix is written first. An exception from it reaches the inner Catch, which
                ' rolls back and rethrows.
                If naoSalvarPrefixo Then GravarPrefixoVerbasRemuneratorias()

                ' Each list is saved by deleting every row of its TpVerba and inserting the array
                ' rows, so rows removed in the grid disappear from the table. TpVerba 1 is
                ' glfTabelaRemuneracao.
                If Not supCreateRecordset("DELETE FROM TCSPVerbasAudesp WHERE tpVerba = 1", 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Rows are inserted in array order up to the first empty code. CdVerba is Val of
                ' the text, so "0012" is stored as 12. Operation and indicator are put in double
                ' quotes after supDuplicaAspas, and the indicator is uppercased.
                For wRetIdx = 1 To UBound(glfTabelaRemuneracao)

                    If glfTabelaRemuneracao(wRetIdx).campo1 = "" Then Exit For
                    If Not supCreateRecordset("INSERT INTO TCSPVerbasAudesp (" & _
                                          "TpVerba, " & _
                                          "CdVerba, " & _
                                          "InOperacao, " & _
                                          "InValor) VALUES (" & _
                                          1 & ", " & _
                                          Val(glfTabelaRemuneracao(wRetIdx).campo1) & ", " & _
                                          """" & supDuplicaAspas(glfTabelaRemuneracao(wRetIdx).campo3) & """, " & _
                                          """" & supDuplicaAspas(UCase(glfTabelaRemuneracao(wRetIdx).campo4)) & """)", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                Next

                ' TpVerba 2 is replaced with the filled rows of glfTabelaFaltas.
                If Not supCreateRecordset("DELETE FROM TCSPVerbasAudesp WHERE tpVerba = 2", 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For wRetIdx = 1 To UBound(glfTabelaFaltas)

                    If glfTabelaFaltas(wRetIdx).campo1 = "" Then Exit For
                    If Not supCreateRecordset("INSERT INTO TCSPVerbasAudesp (" & _
                                          "TpVerba, " & _
                                          "CdVerba, " & _
                                          "InOperacao, " & _
                                          "InValor) VALUES (" & _
                                          2 & ", " & _
                                          Val(glfTabelaFaltas(wRetIdx).campo1) & ", " & _
                                          """" & supDuplicaAspas(glfTabelaFaltas(wRetIdx).campo3) & """, " & _
                                          """" & supDuplicaAspas(UCase(glfTabelaFaltas(wRetIdx).campo4)) & """)", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                Next

                ' TpVerba 3 is replaced with the filled rows of glfTabelaOutras.
                If Not supCreateRecordset("DELETE FROM TCSPVerbasAudesp WHERE tpVerba = 3", 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For wRetIdx = 1 To UBound(glfTabelaOutras)

                    If glfTabelaOutras(wRetIdx).campo1 = "" Then Exit For
                    If Not supCreateRecordset("INSERT INTO TCSPVerbasAudesp (" & _
                                          "TpVerba, " & _
                                          "CdVerba, " & _
                                          "InOperacao, " & _
                                          "InValor) VALUES (" & _
                                          3 & ", " & _
                                          Val(glfTabelaOutras(wRetIdx).campo1) & ", " & _
                                          """" & supDuplicaAspas(glfTabelaOutras(wRetIdx).campo3) & """, " & _
                                          """" & supDuplicaAspas(UCase(glfTabelaOutras(wRetIdx).campo4)) & """)", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                Next

                ' TpVerba 4 is replaced with the filled rows of glfTabelaLiquido.
                If Not supCreateRecordset("DELETE FROM TCSPVerbasAudesp WHERE tpVerba = 4", 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For wRetIdx = 1 To UBound(glfTabelaLiquido)

                    If glfTabelaLiquido(wRetIdx).campo1 = "" Then Exit For
                    If Not supCreateRecordset("INSERT INTO TCSPVerbasAudesp (" & _
                                          "TpVerba, " & _
                                          "CdVerba, " & _
                                          "InOperacao, " & _
                                          "InValor) VALUES (" & _
                                          4 & ", " & _
                                          Val(glfTabelaLiquido(wRetIdx).campo1) & ", " & _
                                          """" & supDuplicaAspas(glfTabelaLiquido(wRetIdx).campo3) & """, " & _
                                          """" & supDuplicaAspas(UCase(glfTabelaLiquido(wRetIdx).campo4)) & """)", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                Next

                ' TpVerba 5 is replaced with the filled rows of glfTabelaVerbasFGTS. If that list
                ' is empty, the type simply ends up with no rows.
                If Not supCreateRecordset("DELETE FROM TCSPVerbasAudesp WHERE tpVerba = 5", 0, glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For wRetIdx = 1 To UBound(glfTabelaVerbasFGTS)

                    If glfTabelaVerbasFGTS(wRetIdx).campo1 = "" Then Exit For
                    If Not supCreateRecordset("INSERT INTO TCSPVerbasAudesp (" & _
                                          "TpVerba, " & _
                                          "CdVerba, " & _
                                          "InOperacao, " & _
                                          "InValor) VALUES (" & _
                                          5 & ", " & _
                                          Val(glfTabelaVerbasFGTS(wRetIdx).campo1) & ", " & _
                                          """" & supDuplicaAspas(glfTabelaVerbasFGTS(wRetIdx).campo3) & """, " & _
                                          """" & supDuplicaAspas(UCase(glfTabelaVerbasFGTS(wRetIdx).campo4)) & """)", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                Next

                ' The link rows are written between TpVerba 5 and 6: Exclui runs first, then Grava
                ' with the grid's Dados. Either one returning False rolls back everything done so
                ' far in this transaction.
                If Not glfVinculo.Exclui() Then
                    supRollback()
                    Exit Sub
                End If

                If Not glfVinculo.Grava(glfGridVinculo.Dados) Then
                    supRollback()
                    Exit Sub
                End If

                ' TpVerba 6 is replaced with the filled rows of glfTabelaVerbasPrev, including any
                ' defaults Leitura put there.
                If Not supCreateRecordset("DELETE FROM TCSPVerbasAudesp WHERE tpVerba = 6", 0, glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For wRetIdx = 1 To UBound(glfTabelaVerbasPrev)

                    If glfTabelaVerbasPrev(wRetIdx).campo1 = "" Then Exit For
                    If Not supCreateRecordset("INSERT INTO TCSPVerbasAudesp (" & _
                                          "TpVerba, " & _
                                          "CdVerba, " & _
                                          "InOperacao, " & _
                                          "InValor) VALUES (" & _
                                          6 & ", " & _
                                          Val(glfTabelaVerbasPrev(wRetIdx).campo1) & ", " & _
                                          """" & supDuplicaAspas(glfTabelaVerbasPrev(wRetIdx).campo3) & """, " & _
                                          """" & supDuplicaAspas(UCase(glfTabelaVerbasPrev(wRetIdx).campo4)) & """)", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                Next

                ' TpVerba 7 is replaced with the filled rows of glfTabelaVerbasPrevRegime.
                If Not supCreateRecordset("DELETE from TCSPVerbasAudesp WHERE tpVerba = 7", 0, glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                For wRetIdx = 1 To UBound(glfTabelaVerbasPrevRegime)

                    If glfTabelaVerbasPrevRegime(wRetIdx).campo1 = "" Then Exit For
                    If Not supCreateRecordset("INSERT INTO TCSPVerbasAudesp (" & _
                                          "TpVerba, " & _
                                          "CdVerba, " & _
                                          "InOperacao, " & _
                                          "InValor) VALUES (" & _
                                          7 & ", " & _
                                          Val(glfTabelaVerbasPrevRegime(wRetIdx).campo1) & ", " & _
                                          """" & supDuplicaAspas(glfTabelaVerbasPrevRegime(wRetIdx).campo3) & """, " & _
                                          """" & supDuplicaAspas(UCase(glfTabelaVerbasPrevRegime(wRetIdx).campo4)) & """)", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                Next

                ' The log call runs before the commit, so an exception from it still reaches the
                ' inner Catch and rolls back the rows written above.
                supLogAtualizacao("Grava", "ALT VERBASTCPA")
                supCommitTrans()

            Catch ex As Exception
                ' Any exception inside the transaction block is rolled back and rethrown. The
                ' outer Catch then reports it through supTrataErro, and supLimpaForm is skipped.
                supRollback()
                Throw
            End Try



            ' Reached only after a commit; every early Exit Sub above leaves the form as the user
            ' edited it.
            supLimpaForm(Form)


        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed mask text and the current time in the parameter table, which this code
    ''' treats as holding at most one row. If any row exists it runs an UPDATE with no WHERE;
    ''' otherwise it runs an INSERT. Single quotes are doubled, so D'A is written as 'D''A'.
    ''' </summary>
    Private Sub GravarPrefixoVerbasRemuneratorias()

        ' An existence probe: any returned row means an UPDATE is used instead of an INSERT.
        Dim sql = "
SELECT TOP 1 1 FROM TCSP_VERBAS_VINCULO_PARAMETRIZACAO"

        Dim rs As DAORecordset

        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rs)

            If Not rs.EOF() Then
                sql = String.Format("
UPDATE TCSP_VERBAS_VINCULO_PARAMETRIZACAO SET
    Prefixo = '{0}',
    DataAlteracao = '{1}'", _
                    mskPrefixo.Text.Trim.Replace("'", "''"), Date.Now.ToSql())
            Else
                sql = String.Format("
INSERT INTO TCSP_VERBAS_VINCULO_PARAMETRIZACAO(Prefixo, DataAlteracao)
VALUES(
    '{0}',
    '{1}'
)
", mskPrefixo.Text.Trim.Replace("'", "''"), Date.Now.ToSql())
            End If

            funExecutaSQLEx(sql, 512, glbDatabaseEmpresaODBC)
        Finally
            ' The probe recordset is closed in Finally, so it is released even when building or
            ' running the write throws.
            rs.FecharRecordSet()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to its stored state and discards unsaved edits. It empties the link grid
    ''' and its data, resets and reloads every list and the prefix, then shows tabs 0 to 3 with tab
    ''' 0 current.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            optAtosPessoal.Value = True

            ' Both the grid control and its data set are emptied before
            ' subInicializaCamposVerbasVinculo reloads them from the BLL.
            trgVerbasVinculo.Clear()
            glfGridVinculo.Dados.DeleteAll()

            ' After this reset every array has UBound 0, so the first of the checks below is true.
            Inicializacao_de_Campos()

            ' Adds the blank row to tgrRemuneracao and puts focus on its last line.
            If UBound(glfTabelaRemuneracao) = 0 Then
                IncluiNovaLinha(Tabela.Base)
                supVoltaCampo(tgrRemuneracao)
                supTGPosicionaUltimaLinha(tgrRemuneracao)
            End If

            If UBound(glfTabelaFaltas) = 0 Then
                IncluiNovaLinha(Tabela.Funcao)
            End If

            If UBound(glfTabelaOutras) = 0 Then
                IncluiNovaLinha(Tabela.Outras)
            End If

            If UBound(glfTabelaLiquido) = 0 Then
                IncluiNovaLinha(Tabela.Desconto)
            End If

            ' Tabela.Previdencia and Tabela.Diarias have no branch in IncluiNovaLinha, so these
            ' two calls change nothing.
            If UBound(glfTabelaPrevidencia) = 0 Then
                IncluiNovaLinha(Tabela.Previdencia)
            End If

            If UBound(glfTabelaDiarias) = 0 Then
                IncluiNovaLinha(Tabela.Diarias)
            End If

            If UBound(glfTabelaVerbasFGTS) = 0 Then
                IncluiNovaLinha(Tabela.FGTS)
            End If

            If UBound(glfTabelaVerbasFGTS) = 0 Then
                IncluiNovaLinha(Tabela.PrevGeral)
            End If

            If UBound(glfTabelaVerbasFGTS) = 0 Then
                IncluiNovaLinha(Tabela.PrevRegime)
            End If


            ' This second reset discards the rows added above. Leitura then loads each list and
            ' appends its own blank trailing row, so the lists end up exactly as stored.
            Inicializacao_de_Campos()
            Leitura()
            subInicializaCamposVerbasVinculo()

            ' Leaves the same tab layout as optAtosPessoal_Click, with tab 0 current.
            picTabs.TabVisible(0) = True
            picTabs.TabVisible(1) = True
            picTabs.TabVisible(2) = True
            picTabs.TabVisible(3) = True

            picTabs.TabVisible(4) = False
            picTabs.TabVisible(5) = False
            picTabs.TabVisible(6) = False
            picTabs.TabVisible(7) = False

            picTabs.Tab = 0

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row (its RowIndex; no row argument is passed) from the chosen
    ''' array. Later elements shift down one place, the array shrinks by one and the grid's row
    ''' count is set to the new UBound. Example: 4 rows with row 2 current; elements 3 and 4 move to
    ''' 2 and 3, UBound becomes 3 and the grid shows 3 rows. This relies on the grid's Rows
    ''' equalling the array's UBound.
    ''' </summary>
    Private Sub excluiLinha(ByVal Pnome As Tabela)

        Select Case Pnome
            Case Tabela.Base
                ' RowIndex 0 means no row is current, so nothing is removed.
                If tgrRemuneracao.RowIndex > 0 Then

                    ' The loop reads index Rows, so the array must have at least that many
                    ' elements. Row i overwrites row i-1, starting just after the deleted row.
                    For intIdx = tgrRemuneracao.RowIndex + 1 To tgrRemuneracao.Rows

                        glfTabelaRemuneracao(intIdx - 1).campo1 = glfTabelaRemuneracao(intIdx).campo1
                        glfTabelaRemuneracao(intIdx - 1).campo2 = glfTabelaRemuneracao(intIdx).campo2
                        glfTabelaRemuneracao(intIdx - 1).campo3 = glfTabelaRemuneracao(intIdx).campo3
                        glfTabelaRemuneracao(intIdx - 1).campo4 = glfTabelaRemuneracao(intIdx).campo4
                        glfTabelaRemuneracao(intIdx - 1).campo5 = glfTabelaRemuneracao(intIdx).campo5
                    Next

                    ' ReDim Preserve drops the last element, which after the shift duplicates the
                    ' one before it.
                    ReDim Preserve glfTabelaRemuneracao(UBound(glfTabelaRemuneracao) - 1)

                    ' A list is never left without rows: deleting its only row puts back one blank
                    ' row through IncluiNovaLinha.
                    If UBound(glfTabelaRemuneracao) = 0 Then
                        IncluiNovaLinha(Tabela.Base)
                    Else
                        tgrRemuneracao.Rows = UBound(glfTabelaRemuneracao)
                        tgrRemuneracao.Refresh(0)
                    End If
                End If
            ' Same shift and shrink for glfTabelaFaltas and TgrFaltas, copying campo1 to campo4.
            Case Tabela.Funcao
                If TgrFaltas.RowIndex > 0 Then

                    For intIdx = TgrFaltas.RowIndex + 1 To TgrFaltas.Rows

                        glfTabelaFaltas(intIdx - 1).campo1 = glfTabelaFaltas(intIdx).campo1
                        glfTabelaFaltas(intIdx - 1).campo2 = glfTabelaFaltas(intIdx).campo2
                        glfTabelaFaltas(intIdx - 1).campo3 = glfTabelaFaltas(intIdx).campo3
                        glfTabelaFaltas(intIdx - 1).campo4 = glfTabelaFaltas(intIdx).campo4
                    Next

                    ReDim Preserve glfTabelaFaltas(UBound(glfTabelaFaltas) - 1)

                    If UBound(glfTabelaFaltas) = 0 Then
                        IncluiNovaLinha(Tabela.Funcao)
                    Else
                        TgrFaltas.Rows = UBound(glfTabelaFaltas)
                        TgrFaltas.Refresh(0)
                    End If
                End If
            ' Same shift and shrink for glfTabelaOutras and tgrOutras.
            Case Tabela.Outras
                If tgrOutras.RowIndex > 0 Then

                    For intIdx = tgrOutras.RowIndex + 1 To tgrOutras.Rows

                        glfTabelaOutras(intIdx - 1).campo1 = glfTabelaOutras(intIdx).campo1
                        glfTabelaOutras(intIdx - 1).campo2 = glfTabelaOutras(intIdx).campo2
                        glfTabelaOutras(intIdx - 1).campo3 = glfTabelaOutras(intIdx).campo3
                        glfTabelaOutras(intIdx - 1).campo4 = glfTabelaOutras(intIdx).campo4
                    Next

                    ReDim Preserve glfTabelaOutras(UBound(glfTabelaOutras) - 1)

                    If UBound(glfTabelaOutras) = 0 Then
                        IncluiNovaLinha(Tabela.Outras)
                    Else
                        tgrOutras.Rows = UBound(glfTabelaOutras)
                        tgrOutras.Refresh(0)
                    End If
                End If
            ' Same shift and shrink for glfTabelaLiquido and tgrLiquido.
            Case Tabela.Desconto
                If tgrLiquido.RowIndex > 0 Then

                    For intIdx = tgrLiquido.RowIndex + 1 To tgrLiquido.Rows

                        glfTabelaLiquido(intIdx - 1).campo1 = glfTabelaLiquido(intIdx).campo1
                        glfTabelaLiquido(intIdx - 1).campo2 = glfTabelaLiquido(intIdx).campo2
                        glfTabelaLiquido(intIdx - 1).campo3 = glfTabelaLiquido(intIdx).campo3
                        glfTabelaLiquido(intIdx - 1).campo4 = glfTabelaLiquido(intIdx).campo4
                    Next

                    ReDim Preserve glfTabelaLiquido(UBound(glfTabelaLiquido) - 1)

                    If UBound(glfTabelaLiquido) = 0 Then
                        IncluiNovaLinha(Tabela.Desconto)
                    Else
                        tgrLiquido.Rows = UBound(glfTabelaLiquido)
                        tgrLiquido.Refresh(0)
                    End If
                End If
            ' Same shift and shrink for glfTabelaVerbasFGTS and trgVerbasFGTS, copying campo1 to
            ' campo5.
            Case Tabela.FGTS
                If trgVerbasFGTS.RowIndex > 0 Then

                    For intIdx = trgVerbasFGTS.RowIndex + 1 To trgVerbasFGTS.Rows

                        glfTabelaVerbasFGTS(intIdx - 1).campo1 = glfTabelaVerbasFGTS(intIdx).campo1
                        glfTabelaVerbasFGTS(intIdx - 1).campo2 = glfTabelaVerbasFGTS(intIdx).campo2
                        glfTabelaVerbasFGTS(intIdx - 1).campo3 = glfTabelaVerbasFGTS(intIdx).campo3
                        glfTabelaVerbasFGTS(intIdx - 1).campo4 = glfTabelaVerbasFGTS(intIdx).campo4
                        glfTabelaVerbasFGTS(intIdx - 1).campo5 = glfTabelaVerbasFGTS(intIdx).campo5
                    Next

                    ReDim Preserve glfTabelaVerbasFGTS(UBound(glfTabelaVerbasFGTS) - 1)

                    If UBound(glfTabelaVerbasFGTS) = 0 Then
                        IncluiNovaLinha(Tabela.FGTS)
                    Else
                        trgVerbasFGTS.Rows = UBound(glfTabelaVerbasFGTS)
                        trgVerbasFGTS.Refresh(0)
                    End If
                End If
            ' Same shift and shrink for glfTabelaVerbasPrev, shown in trgVerbasPrevGeral.
            Case Tabela.PrevGeral
                If trgVerbasPrevGeral.RowIndex > 0 Then

                    For intIdx = trgVerbasPrevGeral.RowIndex + 1 To trgVerbasPrevGeral.Rows

                        glfTabelaVerbasPrev(intIdx - 1).campo1 = glfTabelaVerbasPrev(intIdx).campo1
                        glfTabelaVerbasPrev(intIdx - 1).campo2 = glfTabelaVerbasPrev(intIdx).campo2
                        glfTabelaVerbasPrev(intIdx - 1).campo3 = glfTabelaVerbasPrev(intIdx).campo3
                        glfTabelaVerbasPrev(intIdx - 1).campo4 = glfTabelaVerbasPrev(intIdx).campo4
                        glfTabelaVerbasPrev(intIdx - 1).campo5 = glfTabelaVerbasPrev(intIdx).campo5
                    Next

                    ReDim Preserve glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev) - 1)

                    If UBound(glfTabelaVerbasPrev) = 0 Then
                        IncluiNovaLinha(Tabela.PrevGeral)
                    Else
                        trgVerbasPrevGeral.Rows = UBound(glfTabelaVerbasPrev)
                        trgVerbasPrevGeral.Refresh(0)
                    End If
                End If

            ' Same shift and shrink for glfTabelaVerbasPrevRegime and trgVerbasPrevRegime.
            Case Tabela.PrevRegime
                If trgVerbasPrevRegime.RowIndex > 0 Then

                    For intIdx = trgVerbasPrevRegime.RowIndex + 1 To trgVerbasPrevRegime.Rows

                        glfTabelaVerbasPrevRegime(intIdx - 1).campo1 = glfTabelaVerbasPrevRegime(intIdx).campo1
                        glfTabelaVerbasPrevRegime(intIdx - 1).campo2 = glfTabelaVerbasPrevRegime(intIdx).campo2
                        glfTabelaVerbasPrevRegime(intIdx - 1).campo3 = glfTabelaVerbasPrevRegime(intIdx).campo3
                        glfTabelaVerbasPrevRegime(intIdx - 1).campo4 = glfTabelaVerbasPrevRegime(intIdx).campo4
                        glfTabelaVerbasPrevRegime(intIdx - 1).campo5 = glfTabelaVerbasPrevRegime(intIdx).campo5
                    Next

                    ReDim Preserve glfTabelaVerbasPrevRegime(UBound(glfTabelaVerbasPrevRegime) - 1)

                    If UBound(glfTabelaVerbasPrevRegime) = 0 Then
                        IncluiNovaLinha(Tabela.PrevRegime)
                    Else
                        trgVerbasPrevRegime.Rows = UBound(glfTabelaVerbasPrevRegime)
                        trgVerbasPrevRegime.Refresh(0)
                    End If
                End If
        End Select


    End Sub

    ''' <summary>
    ''' The order matters. The arrays are reset before Leitura because Leitura appends with ReDim
    ''' Preserve and would otherwise add to stale rows. subInicializaGridVinculo creates
    ''' glfGridVinculo before subInicializaCamposVerbasVinculo fills its Dados.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)

            ' Column 1 of the first four grids gets a lookup button; their ButtonClick handlers
            ' open the Verba lookup.
            tgrRemuneracao.Column(1).HelpButton = True
            TgrFaltas.Column(1).HelpButton = True
            tgrOutras.Column(1).HelpButton = True
            tgrLiquido.Column(1).HelpButton = True

            LimpaFormNovo(Form)

            Inicializacao_de_Campos()

            subInicializaGridVinculo()
            subInicializaCamposVerbasVinculo()
            Leitura()

            optAtosPessoal.Value = True

            ' Restores the default mouse pointer (value 0) once loading ends.
            VB6Methods.Screen6.MousePointer = 0

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the list returned by ObtemListaVinculo into Dados, then rebuilds and refreshes the
    ''' grid. The cursor is placed on row 1, column 3, the CODIGO_TCE column and the first editable
    ''' one, since CdVerba and DsVerba are read-only.
    ''' </summary>
    Private Sub subInicializaCamposVerbasVinculo()

        glfGridVinculo.Dados.LoadFromContainer(glfVinculo.ObtemListaVinculo(), "", False)
        glfGridVinculo.MontaGrid()
        glfGridVinculo.Atualiza()

        trgVerbasVinculo.RowIndex = 1
        trgVerbasVinculo.ColumnIndex = 3
    End Sub

    ''' <summary>
    ''' Creates a new wrapper for trgVerbasVinculo and defines its columns in display order:
    ''' CdVerba, DsVerba, CODIGO_TCE, INDICADOR_CALCULO, COMPLEMENTAR, then hidden ID and Excluido.
    ''' Cells can be edited, but rows cannot be inserted or deleted through the wrapper, so the row
    ''' set comes only from the BLL list.
    ''' </summary>
    Private Sub subInicializaGridVinculo()
        trgVerbasVinculo.Clear()

        ' Assigning the WithEvents field detaches glfGridVinculo_CellValidate from any previous
        ' instance and attaches it to this one.
        glfGridVinculo = New clsGridData

        glfGridVinculo.ExcluirLinhaVaziaAoSair = False
        glfGridVinculo.Editavel = True
        glfGridVinculo.PermiteInserirRegistros = False
        glfGridVinculo.PermiteExcluirRegistros = False

        glfGridVinculo.Grid = trgVerbasVinculo

        ' The item code is numeric, read-only and shown with a four-digit mask.
        glfGridVinculo.AdicionaColuna("CdVerba", enuGridColumnType.gcTpNumero, "Verbas")
        With glfGridVinculo.ColunaPorNome("CdVerba")
            .ExibirBotaoConsulta = False
            .Editavel = False
            .Visivel = True
            .Largura = 6
            .Mascara = "####"
            .AlinhamentoConteudo = SUGridAlignment.AlignRightJustify
            .AlinhamentoTitulo = SUGridAlignment.AlignRightJustify
        End With

        ' Read-only description, filled from the BLL.
        glfGridVinculo.AdicionaColuna("DsVerba", enuGridColumnType.gcTpTextoLongo, "Descrição")
        With glfGridVinculo.ColunaPorNome("DsVerba")
            .Editavel = False
            .Visivel = True
            .Largura = 35
            .AlinhamentoConteudo = SUGridAlignment.AlignLeftJustify
            .AlinhamentoTitulo = SUGridAlignment.AlignLeftJustify
        End With

        ' The key of each combo item is the TCE code itself, and key 0 is the blank item meaning
        ' no code. glfGridVinculo_CellValidate treats 0 as unset. ValidarCamposComplementar
        ' unlocks COMPLEMENTAR only for 107 (Hora Extra), 123 and 124.
        glfGridVinculo.AdicionaColuna("CODIGO_TCE", enuGridColumnType.gcTpCombo, "Verbas do TCE")
        With glfGridVinculo.ColunaPorNome("CODIGO_TCE")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUGridAlignment.AlignCenter
            .AlinhamentoConteudo = SUGridAlignment.AlignLeftJustify
            .Tamanho = 50
            .AdicionaItemCombo(0, Trim(""))
            .AdicionaItemCombo(100, Trim("100 - Subsídio"))
            .AdicionaItemCombo(101, Trim("101 - Verba de Representação"))
            .AdicionaItemCombo(102, Trim("102 - Sessões Extraordinárias"))
            .AdicionaItemCombo(103, Trim("103 - Vencimentos e Vantagens Fixas Pessoal Civil e Militar"))
            .AdicionaItemCombo(104, Trim("104 - Vantagens Pessoais"))
            .AdicionaItemCombo(105, Trim("105 - Honorários Advocatícios"))
            .AdicionaItemCombo(106, Trim("106 - Férias 1 / 3"))
            .AdicionaItemCombo(107, Trim("107 - Hora Extra"))
            .AdicionaItemCombo(108, Trim("108 - Jeton/Honorário Membro de Conselho"))
            .AdicionaItemCombo(109, Trim("109 - Gratificações"))
            .AdicionaItemCombo(110, Trim("110 - Outras Verbas Remuneratórias"))
            .AdicionaItemCombo(111, Trim("111 - Remuneração em Atraso"))
            .AdicionaItemCombo(112, Trim("112 - Indenizações"))
            .AdicionaItemCombo(113, Trim("113 - Benefícios Previdenciários e Assistenciais"))
            .AdicionaItemCombo(114, Trim("114 - Outros Benefícios"))
            .AdicionaItemCombo(115, Trim("115 - Abono Permanência"))
            .AdicionaItemCombo(116, Trim("116 - Proventos de Aposentadoria, de Reserva ou de Reforma"))
            .AdicionaItemCombo(117, Trim("117 - Proventos de Pensão"))
            .AdicionaItemCombo(118, Trim("118 - Decisão Judicial"))
            .AdicionaItemCombo(119, Trim("119 - 13 º Salário"))
            .AdicionaItemCombo(120, Trim("120 - 14 º Salário"))
            .AdicionaItemCombo(121, Trim("121 - 15 º Salário"))
            .AdicionaItemCombo(122, Trim("122 - Benefícios Assistenciais"))
            .AdicionaItemCombo(123, Trim("123 - Férias Indenizadas"))
            .AdicionaItemCombo(124, Trim("124 - Licença-Prêmio Indenizada"))
            .AdicionaItemCombo(200, Trim("200 - Contribuição Previdenciária Regime Geral"))
            .AdicionaItemCombo(201, Trim("201 - Contribuição Previdenciária Regime Próprio"))
            .AdicionaItemCombo(202, Trim("202 - Contribuição Previdenciária Complementar - Facultativa"))
            .AdicionaItemCombo(203, Trim("203 - Outras Contribuições Previdenciárias"))
            .AdicionaItemCombo(204, Trim("204 - Imposto de Renda Retido na Fonte - IRRF"))
            .AdicionaItemCombo(205, Trim("205 - Imposto de Renda Retido na Fonte - IRRF s/ Férias"))
            .AdicionaItemCombo(206, Trim("206 - Imposto de Renda Retido na Fonte - 13º Salário"))
            .AdicionaItemCombo(207, Trim("207 - Imposto de Renda Retido na Fonte - 14º Salário"))
            .AdicionaItemCombo(208, Trim("208 - Imposto de Renda Retido na Fonte - 15º Salário"))
            .AdicionaItemCombo(209, Trim("209 - Pensão Alimentícia"))
            .AdicionaItemCombo(210, Trim("210 - Redutor Salarial"))
            .AdicionaItemCombo(211, Trim("211 - Adiantamento Salarial"))
            .AdicionaItemCombo(212, Trim("212 - Faltas e Atrasos"))
            .AdicionaItemCombo(213, Trim("213 - Outros Descontos"))
            .Editavel = True
        End With

        ' Key 0 is blank, 1 is Sim, 2 is Não and 3 is Não se aplica. Blank is refused when a TCE
        ' code is set.
        glfGridVinculo.AdicionaColuna("INDICADOR_CALCULO", enuGridColumnType.gcTpCombo, "Cálculo Do Teto")
        With glfGridVinculo.ColunaPorNome("INDICADOR_CALCULO")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUGridAlignment.AlignCenter
            .AlinhamentoConteudo = SUGridAlignment.AlignLeftJustify
            .Tamanho = 15
            .AdicionaItemCombo(0, Trim(""))
            .AdicionaItemCombo(1, Trim("Sim"))
            .AdicionaItemCombo(2, Trim("Não"))
            .AdicionaItemCombo(3, Trim("Não se aplica"))
            .Editavel = True
        End With

        ' 0 means blank and 1 means Sim. ValidarCamposComplementar forces 0 whenever the TCE code
        ' is not 107, 123 or 124.
        glfGridVinculo.AdicionaColuna("COMPLEMENTAR", enuGridColumnType.gcTpCombo, "Complementar")
        With glfGridVinculo.ColunaPorNome("COMPLEMENTAR")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUGridAlignment.AlignCenter
            .AlinhamentoConteudo = SUGridAlignment.AlignLeftJustify
            .Tamanho = 15
            .AdicionaItemCombo(0, "")
            .AdicionaItemCombo(1, "Sim")
            .Editavel = True
        End With

        ' Hidden key of a stored link row. Rows with ID > 0 are reported to the BLL when deleted
        ' in trgVerbasVinculo_RowDelete.
        glfGridVinculo.AdicionaColuna("ID", enuGridColumnType.gcTpNumero, "")
        With glfGridVinculo.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With


        ' A hidden, read-only Sim/Não column carried in Dados alongside the visible fields.
        glfGridVinculo.AdicionaColuna("Excluido", enuGridColumnType.gcTpSimNao, "")
        With glfGridVinculo.ColunaPorNome("Excluido")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        glfGridVinculo.MontaGrid()

        glfGridVinculo.Atualiza()
    End Sub

    ''' <summary>
    ''' Appends one empty element to the chosen array and sets the grid's row count to the new
    ''' UBound, keeping grid row i mapped to element i. Example: UBound 3 becomes 4, and the grid
    ''' shows 4 rows with row 4 blank. Diarias and Previdencia fall through with no change.
    ''' </summary>
    Private Sub IncluiNovaLinha(ByVal Pnome As Tabela)

        Select Case Pnome
            Case Tabela.Base
                ' ReDim Preserve keeps the existing rows; only the new last element is empty.
                ReDim Preserve glfTabelaRemuneracao(UBound(glfTabelaRemuneracao) + 1)
                tgrRemuneracao.Rows = UBound(glfTabelaRemuneracao)
                tgrRemuneracao.Refresh(0)
            Case Tabela.Funcao
                ReDim Preserve glfTabelaFaltas(UBound(glfTabelaFaltas) + 1)
                TgrFaltas.Rows = UBound(glfTabelaFaltas)
                TgrFaltas.Refresh(0)
            Case Tabela.Outras
                ReDim Preserve glfTabelaOutras(UBound(glfTabelaOutras) + 1)
                tgrOutras.Rows = UBound(glfTabelaOutras)
                tgrOutras.Refresh(0)
            Case Tabela.Desconto
                ReDim Preserve glfTabelaLiquido(UBound(glfTabelaLiquido) + 1)
                tgrLiquido.Rows = UBound(glfTabelaLiquido)
                tgrLiquido.Refresh(0)
            Case Tabela.FGTS
                ReDim Preserve glfTabelaVerbasFGTS(UBound(glfTabelaVerbasFGTS) + 1)
                trgVerbasFGTS.Rows = UBound(glfTabelaVerbasFGTS)
                trgVerbasFGTS.Refresh(0)
            Case Tabela.PrevGeral
                ReDim Preserve glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev) + 1)
                trgVerbasPrevGeral.Rows = UBound(glfTabelaVerbasPrev)
                trgVerbasPrevGeral.Refresh(0)
            Case Tabela.PrevRegime
                ReDim Preserve glfTabelaVerbasPrevRegime(UBound(glfTabelaVerbasPrevRegime) + 1)
                trgVerbasPrevRegime.Rows = UBound(glfTabelaVerbasPrevRegime)
                trgVerbasPrevRegime.Refresh(0)
        End Select

    End Sub

    ''' <summary>
    ''' Discards every row: ReDim without Preserve leaves only element 0, which is never displayed,
    ''' and each grid gets zero rows. Leitura or IncluiNovaLinha must follow, because the save
    ''' validation reads index 1.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        ReDim glfTabelaRemuneracao(0)
        tgrRemuneracao.Rows = 0
        tgrRemuneracao.Refresh(0)

        ReDim glfTabelaFaltas(0)
        TgrFaltas.Rows = 0
        TgrFaltas.Refresh(0)

        ReDim glfTabelaOutras(0)
        tgrOutras.Rows = 0
        tgrOutras.Refresh(0)

        ReDim glfTabelaLiquido(0)
        tgrLiquido.Rows = 0
        tgrLiquido.Refresh(0)

        ' These two arrays have no grid, so only the array is reset.
        ReDim glfTabelaPrevidencia(0)
        ReDim glfTabelaDiarias(0)

        'FGTS
        ReDim glfTabelaVerbasFGTS(0)
        trgVerbasFGTS.Rows = 0
        trgVerbasFGTS.Refresh(0)

        ReDim glfTabelaVerbasPrev(0)
        trgVerbasPrevGeral.Rows = 0
        trgVerbasPrevGeral.Refresh(0)

        ReDim glfTabelaVerbasPrevRegime(0)
        trgVerbasPrevRegime.Rows = 0
        trgVerbasPrevRegime.Refresh(0)

    End Sub

    ''' <summary>
    ''' Loads the prefix, then appends the stored rows of TpVerba 1 to 7 to the arrays in code
    ''' order, closing each list with a blank trailing row. The arrays must be reset beforehand. If
    ''' any query fails, Exit Sub stops here and the remaining lists keep zero rows and no blank
    ''' row.
    ''' </summary>
    Private Sub Leitura()

        Dim rsTemp As DAORecordset

        CarregarPrefixoVerbas()

        ' TpVerba 1 fills glfTabelaRemuneracao.
        If Not supCreateRecordset("Select * FROM TCSPVerbasAudesp WHERE TpVerba = 1 ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
        Try

            If Not rsTemp.EOF Then

                Do While Not rsTemp.EOF

                    ' Each record becomes one element. campo2 is the description from
                    ' Procuraverba, and a NULL operation becomes "+". A NULL indicator becomes a
                    ' single space, which the save's M/I check refuses until the user fills it.
                    ReDim Preserve glfTabelaRemuneracao(UBound(glfTabelaRemuneracao) + 1)

                    glfTabelaRemuneracao(UBound(glfTabelaRemuneracao)).campo1 = _
                    rsTemp("cdVerba").Value
                    glfTabelaRemuneracao(UBound(glfTabelaRemuneracao)).campo2 = _
                    Procuraverba(rsTemp("cdVerba").Value, " ")
                    glfTabelaRemuneracao(UBound(glfTabelaRemuneracao)).campo3 = _
                    CStr(If(IsNull(rsTemp("inOperacao").Value), "+", rsTemp("inOperacao").Value))
                    glfTabelaRemuneracao(UBound(glfTabelaRemuneracao)).campo4 = _
                    CStr(If(IsNull(rsTemp("InValor").Value), " ", rsTemp("InValor").Value))
                    rsTemp.MoveNext()
                Loop
            End If

            ' The blank row is added even when no records exist. Example: 2 records give UBound 3,
            ' with rows 1 and 2 filled and row 3 empty for new input.
            IncluiNovaLinha(Tabela.Base)

            ' The cursor is placed on the last, blank row, ready for a new code.
            supTGPosicionaUltimaLinha(tgrRemuneracao)
            tgrRemuneracao.Refresh(0)
        Finally
            ' The recordset is closed in Finally, even if reading a field throws.
            rsTemp.Close()
        End Try

        ' TpVerba 2 fills glfTabelaFaltas with the same NULL defaults and blank trailing row.
        If Not supCreateRecordset("Select * FROM TCSPVerbasAudesp WHERE TpVerba = 2 ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
        Try

            If Not rsTemp.EOF Then

                Do While Not rsTemp.EOF

                    ReDim Preserve glfTabelaFaltas(UBound(glfTabelaFaltas) + 1)

                    glfTabelaFaltas(UBound(glfTabelaFaltas)).campo1 = _
                    rsTemp("cdVerba").Value
                    glfTabelaFaltas(UBound(glfTabelaFaltas)).campo2 = _
                    Procuraverba(rsTemp("cdVerba").Value, " ")
                    glfTabelaFaltas(UBound(glfTabelaFaltas)).campo3 = _
                    CStr(If(IsNull(rsTemp("inOperacao").Value), "+", rsTemp("inOperacao").Value))
                    glfTabelaFaltas(UBound(glfTabelaFaltas)).campo4 = _
                    CStr(If(IsNull(rsTemp("InValor").Value), " ", rsTemp("InValor").Value))
                    rsTemp.MoveNext()
                Loop
            End If

            IncluiNovaLinha(Tabela.Funcao)

            supTGPosicionaUltimaLinha(TgrFaltas)
            TgrFaltas.Refresh(0)
        Finally
            rsTemp.Close()
        End Try

        ' TpVerba 3 fills glfTabelaOutras the same way.
        If Not supCreateRecordset("Select * FROM TCSPVerbasAudesp WHERE TpVerba = 3 ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
        Try

            If Not rsTemp.EOF Then

                Do While Not rsTemp.EOF

                    ReDim Preserve glfTabelaOutras(UBound(glfTabelaOutras) + 1)

                    glfTabelaOutras(UBound(glfTabelaOutras)).campo1 = _
                    rsTemp("cdVerba").Value
                    glfTabelaOutras(UBound(glfTabelaOutras)).campo2 = _
                    Procuraverba(rsTemp("cdVerba").Value, " ")
                    glfTabelaOutras(UBound(glfTabelaOutras)).campo3 = _
                    CStr(If(IsNull(rsTemp("inOperacao").Value), "+", rsTemp("inOperacao").Value))
                    glfTabelaOutras(UBound(glfTabelaOutras)).campo4 = _
                    CStr(If(IsNull(rsTemp("InValor").Value), " ", rsTemp("InValor").Value))
                    rsTemp.MoveNext()
                Loop
            End If

            IncluiNovaLinha(Tabela.Outras)

            supTGPosicionaUltimaLinha(tgrOutras)
            tgrOutras.Refresh(0)
        Finally
            rsTemp.Close()
        End Try

        ' TpVerba 4 fills glfTabelaLiquido the same way.
        If Not supCreateRecordset("Select * FROM TCSPVerbasAudesp WHERE TpVerba = 4 ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
        Try

            If Not rsTemp.EOF Then

                Do While Not rsTemp.EOF

                    ReDim Preserve glfTabelaLiquido(UBound(glfTabelaLiquido) + 1)

                    glfTabelaLiquido(UBound(glfTabelaLiquido)).campo1 = _
                    rsTemp("cdVerba").Value
                    glfTabelaLiquido(UBound(glfTabelaLiquido)).campo2 = _
                    Procuraverba(rsTemp("cdVerba").Value, " ")
                    glfTabelaLiquido(UBound(glfTabelaLiquido)).campo3 = _
                    CStr(If(IsNull(rsTemp("inOperacao").Value), "+", rsTemp("inOperacao").Value))
                    glfTabelaLiquido(UBound(glfTabelaLiquido)).campo4 = _
                    CStr(If(IsNull(rsTemp("InValor").Value), " ", rsTemp("InValor").Value))
                    rsTemp.MoveNext()
                Loop
            End If

            IncluiNovaLinha(Tabela.Desconto)

            supTGPosicionaUltimaLinha(tgrLiquido)
            tgrLiquido.Refresh(0)
        Finally
            rsTemp.Close()
        End Try

        ' TpVerba 5 fills glfTabelaVerbasFGTS the same way.
        If Not supCreateRecordset("Select * FROM TCSPVerbasAudesp WHERE TpVerba = 5 ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
        Try

            If Not rsTemp.EOF Then

                Do While Not rsTemp.EOF

                    ReDim Preserve glfTabelaVerbasFGTS(UBound(glfTabelaVerbasFGTS) + 1)

                    glfTabelaVerbasFGTS(UBound(glfTabelaVerbasFGTS)).campo1 = _
                    rsTemp("cdVerba").Value
                    glfTabelaVerbasFGTS(UBound(glfTabelaVerbasFGTS)).campo2 = _
                    Procuraverba(rsTemp("cdVerba").Value, " ")
                    glfTabelaVerbasFGTS(UBound(glfTabelaVerbasFGTS)).campo3 = _
                    CStr(If(IsNull(rsTemp("inOperacao").Value), "+", rsTemp("inOperacao").Value))
                    glfTabelaVerbasFGTS(UBound(glfTabelaVerbasFGTS)).campo4 = _
                    CStr(If(IsNull(rsTemp("InValor").Value), " ", rsTemp("InValor").Value))
                    rsTemp.MoveNext()
                Loop
            End If

            IncluiNovaLinha(Tabela.FGTS)

            supTGPosicionaUltimaLinha(trgVerbasFGTS)
            trgVerbasFGTS.Refresh(0)
        Finally
            rsTemp.Close()
        End Try

        ' This first TpVerba 6 query only decides whether stored rows exist.
        If Not supCreateRecordset("Select * FROM TCSPVerbasAudesp WHERE TpVerba = 6 ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub

        ' With no stored rows, a default list is built in memory and is written only if the user
        ' saves. Its order is: the InstalacaoGPS code, then 1004, 1355 and 1400, then the matching
        ' Verba rows sorted by code.
        If rsTemp.EOF Then

            ' TOP 1 returns at most one row, so at most one element with "-" and "M" is added
            ' here.
            If Not supCreateRecordset("Select TOP 1 CdVerba FROM InstalacaoGPS", 0, glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
            Try

                If Not rsTemp.EOF Then

                    Do While Not rsTemp.EOF

                        ReDim Preserve glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev) + 1)


                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo1 = _
                        rsTemp("cdVerba").Value
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo2 = _
                        Procuraverba(rsTemp("cdVerba").Value, " ")
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo3 = _
                        "-"
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo4 = _
                        "M"
                        rsTemp.MoveNext()
                    Loop
                End If

            Finally
                rsTemp.Close()
            End Try


            ' The codes 1004, 1355 and 1400 are added without checking the Verba table; only their
            ' descriptions are looked up. Their operations are "-", "+" and "-", all with "M".
            ReDim Preserve glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev) + 1)

            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo1 = 1004
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo2 = Procuraverba(1004, " ")
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo3 = "-"
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo4 = "M"


            ReDim Preserve glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev) + 1)

            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo1 = 1355
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo2 = Procuraverba(1355, " ")
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo3 = "+"
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo4 = "M"

            ReDim Preserve glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev) + 1)

            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo1 = 1400
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo2 = Procuraverba(1400, " ")
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo3 = "-"
            glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo4 = "M"

            ' Only the codes from this list that exist in Verba are added, each with "+" and "M",
            ' sorted by code.
            If Not supCreateRecordset("Select * FROM Verba where cdverba In (1110, 1160, 1309, 1111, 1379, 1354, 1356, 1357) ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
            Try

                If Not rsTemp.EOF Then

                    Do While Not rsTemp.EOF

                        ReDim Preserve glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev) + 1)


                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo1 = _
                        rsTemp("cdVerba").Value
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo2 = _
                        Procuraverba(rsTemp("cdVerba").Value, " ")
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo3 = _
                        "+"
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo4 = _
                        "M"
                        rsTemp.MoveNext()
                    Loop
                End If

                ' Closes the default list with its blank trailing row and puts the cursor on it.
                IncluiNovaLinha(Tabela.PrevGeral)

                supTGPosicionaUltimaLinha(trgVerbasPrevGeral)
                trgVerbasPrevGeral.Refresh(0)
            Finally
                rsTemp.Close()
            End Try

        Else

            ' Stored rows exist, so the same query runs again and its rows are loaded with the
            ' same NULL defaults as TpVerba 1 to 5.
            If Not supCreateRecordset("Select * FROM TCSPVerbasAudesp WHERE TpVerba = 6 ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
            Try

                If Not rsTemp.EOF Then

                    Do While Not rsTemp.EOF

                        ReDim Preserve glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev) + 1)


                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo1 = _
                        rsTemp("cdVerba").Value
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo2 = _
                        Procuraverba(rsTemp("cdVerba").Value, " ")
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo3 = _
                        CStr(If(IsNull(rsTemp("inOperacao").Value), "+", rsTemp("inOperacao").Value))
                        glfTabelaVerbasPrev(UBound(glfTabelaVerbasPrev)).campo4 = _
                        CStr(If(IsNull(rsTemp("InValor").Value), " ", rsTemp("InValor").Value))
                        rsTemp.MoveNext()
                    Loop
                End If

                IncluiNovaLinha(Tabela.PrevGeral)

                supTGPosicionaUltimaLinha(trgVerbasPrevGeral)
                trgVerbasPrevGeral.Refresh(0)
            Finally
                rsTemp.Close()
            End Try

        End If


        ' TpVerba 7 fills glfTabelaVerbasPrevRegime with no default set: an empty result leaves
        ' only the blank row.
        If Not supCreateRecordset("Select * FROM TCSPVerbasAudesp WHERE TpVerba = 7 ORDER BY cdVerba ", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp) Then Exit Sub
        Try

            If Not rsTemp.EOF Then

                Do While Not rsTemp.EOF

                    ReDim Preserve glfTabelaVerbasPrevRegime(UBound(glfTabelaVerbasPrevRegime) + 1)


                    glfTabelaVerbasPrevRegime(UBound(glfTabelaVerbasPrevRegime)).campo1 = _
                    rsTemp("cdVerba").Value
                    glfTabelaVerbasPrevRegime(UBound(glfTabelaVerbasPrevRegime)).campo2 = _
                    Procuraverba(rsTemp("cdVerba").Value, " ")
                    glfTabelaVerbasPrevRegime(UBound(glfTabelaVerbasPrevRegime)).campo3 = _
                    CStr(If(IsNull(rsTemp("inOperacao").Value), "+", rsTemp("inOperacao").Value))
                    glfTabelaVerbasPrevRegime(UBound(glfTabelaVerbasPrevRegime)).campo4 = _
                    CStr(If(IsNull(rsTemp("InValor").Value), " ", rsTemp("InValor").Value))
                    rsTemp.MoveNext()
                Loop
            End If

            IncluiNovaLinha(Tabela.PrevRegime)

            supTGPosicionaUltimaLinha(trgVerbasPrevRegime)
            trgVerbasPrevRegime.Refresh(0)
        Finally
            rsTemp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Copies Prefixo from the first parameter row into both prefixoVerbas and the mask, and keeps
    ''' DataAlteracao. With no row, the mask stays empty and prefixoVerbas keeps its previous value.
    ''' </summary>
    Private Sub CarregarPrefixoVerbas()

        Dim sql = "
SELECT
    Prefixo,
    DataAlteracao
FROM TCSP_VERBAS_VINCULO_PARAMETRIZACAO"

        Dim rs As DAORecordset

        Try

            ' The mask is cleared first, so a reload with an empty table does not leave old text
            ' on screen.
            mskPrefixo.Clear()

            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rs)

            If Not rs.EOF() Then
                prefixoVerbas = rs("Prefixo").Value
                dataAlteracaoPrefixoVerbas = rs("DataAlteracao").Value
                mskPrefixo.Text = prefixoVerbas
            End If
        Finally
            rs.FecharRecordSet()
        End Try

    End Sub

    ''' <summary>
    ''' Forwards cell-change handling for tgrRemuneracao to supTGCellChange.
    ''' </summary>
    Public Sub tgrRemuneracao_CellChange()
        Try
            supTGCellChange(tgrRemuneracao)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 2 is the description, which is filled from the lookup. A click there moves the cursor
    ''' to the code column.
    ''' </summary>
    Public Sub tgrRemuneracao_Click()
        Try
            If tgrRemuneracao.ColumnIndex = 2 Then tgrRemuneracao.ColumnIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Verba lookup. A selection is left in glbItemSelect, copied into the current cell
    ''' by supTGItemSelect, and followed by a TAB keystroke so the cursor leaves the cell. The
    ''' global is then reset to Null6 so a later check does not reuse the old pick.
    ''' </summary>
    Public Sub tgrRemuneracao_ButtonClick()
        Try
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                supTGItemSelect(tgrRemuneracao)

                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from the array. Row indexes the array directly because grid rows are
    ''' 1-based and element 0 is unused. Nothing is returned while RowIndex is 0, for example right
    ''' after Inicializacao_de_Campos set Rows to 0.
    ''' </summary>
    Public Sub tgrRemuneracao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrRemuneracao.Fetch
        Try
            If tgrRemuneracao.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = glfTabelaRemuneracao(Row).campo1
                Case 2
                    Value = glfTabelaRemuneracao(Row).campo2
                Case 3
                    Value = glfTabelaRemuneracao(Row).campo3
                Case 4
                    Value = glfTabelaRemuneracao(Row).campo4

            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the grid is handed to supTGGotFocus.
    ''' </summary>
    Public Sub tgrRemuneracao_Enter()
        Try
            supTGGotFocus(tgrRemuneracao)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank element at the end whatever Row is, keeping UBound equal to the grid's row
    ''' count.
    ''' </summary>
    Public Sub tgrRemuneracao_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.Base)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row through excluiLinha, which uses RowIndex rather than the Row
    ''' argument.
    ''' </summary>
    Public Sub tgrRemuneracao_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.Base)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a tgrRemuneracao edit and copies it into glfTabelaRemuneracao; setting Cancel keeps
    ''' the editor open. Nothing is checked when supValidaCampo returns False.
    ''' </summary>
    Public Sub tgrRemuneracao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrRemuneracao.CellValidate
        Try

            If Not supValidaCampo(tgrRemuneracao) Then Exit Sub

            Select Case col
                Case 1
                    ' Re-entering the stored code exits without any checks.
                    If glfTabelaRemuneracao(Row).campo1 = Value Then Exit Sub
                    ' Clearing the code on a row above the trailing blank row deletes that row. On
                    ' the last row the empty value falls through and is stored as an empty code.
                    If Value = "" Then
                        If Row < UBound(glfTabelaRemuneracao) Then
                            Cancel = False
                            excluiLinha(Tabela.Base)
                            Exit Sub
                        End If
                    Else

                        ' Compares Val of every other row's code, so "10" and "010" count as the
                        ' same code. Entering "0" matches the blank trailing row, whose Val is
                        ' also 0, and is reported as a repeat.
                        For wRetIdx = 1 To UBound(glfTabelaRemuneracao)
                            If Val(glfTabelaRemuneracao(wRetIdx).campo1) = Val(Value) And Not wRetIdx = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The description is looked up before the code is stored. An empty result
                        ' means the code is not registered: the edit is cancelled, campo2 is left
                        ' empty and campo1 keeps its old code.
                        glfTabelaRemuneracao(Row).campo2 = _
                        Procuraverba(Val(Value), " ")

                        If glfTabelaRemuneracao(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            tgrRemuneracao.Refresh(0)
                        End If

                    End If
                    glfTabelaRemuneracao(Row).campo1 = Value

                Case 3
                    ' An empty operation is accepted on any row but the last, and the stored value
                    ' stays unchanged. On the last row an empty value fails the check below.
                    If Value = "" AndAlso Row < UBound(glfTabelaRemuneracao) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaRemuneracao(Row).campo3 = Value
                    tgrRemuneracao.Refresh(0)
                Case 4
                    If Value = "" AndAlso Row < UBound(glfTabelaRemuneracao) Then
                        Cancel = False
                        Exit Sub
                    End If
                    ' Case-insensitive, and stored uppercase: "i" is saved as "I".
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaRemuneracao(Row).campo4 = UCase(Value)
                    tgrRemuneracao.Refresh(0)
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards cell-change handling for tgrLiquido to supTGCellChange.
    ''' </summary>
    Public Sub tgrLiquido_CellChange()
        Try
            supTGCellChange(tgrLiquido)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Redirects clicks on the tgrLiquido description column to the code column.
    ''' </summary>
    Public Sub tgrLiquido_Click()
        Try
            If tgrLiquido.ColumnIndex = 2 Then tgrLiquido.ColumnIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same Verba lookup flow as tgrRemuneracao_ButtonClick, writing the pick into tgrLiquido.
    ''' </summary>
    Public Sub tgrLiquido_ButtonClick()
        Try
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then

                supTGItemSelect(tgrLiquido)

                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies tgrLiquido cell text from glfTabelaLiquido, one element per grid row.
    ''' </summary>
    Public Sub tgrLiquido_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrLiquido.Fetch
        Try
            If tgrLiquido.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = glfTabelaLiquido(Row).campo1
                Case 2
                    Value = glfTabelaLiquido(Row).campo2
                Case 3
                    Value = glfTabelaLiquido(Row).campo3
                Case 4
                    Value = glfTabelaLiquido(Row).campo4

            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering tgrLiquido is handed to supTGGotFocus.
    ''' </summary>
    Public Sub tgrLiquido_Enter()
        Try
            supTGGotFocus(tgrLiquido)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank element to glfTabelaLiquido so the row count stays equal to UBound.
    ''' </summary>
    Public Sub tgrLiquido_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.Desconto)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current tgrLiquido row through excluiLinha.
    ''' </summary>
    Public Sub tgrLiquido_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.Desconto)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same cell rules as tgrRemuneracao_CellValidate, applied to glfTabelaLiquido (TpVerba 4):
    ''' clearing a code deletes the row, repeats and unknown codes are refused, and the operation
    ''' must be "+" or "-" and the indicator M or I.
    ''' </summary>
    Public Sub tgrLiquido_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrLiquido.CellValidate
        Try

            If Not supValidaCampo(tgrLiquido) Then Exit Sub

            Select Case col
                Case 1
                    ' An unchanged code is accepted without a lookup.
                    If glfTabelaLiquido(Row).campo1 = Value Then Exit Sub
                    If Value = "" Then
                        If Row < UBound(glfTabelaLiquido) Then
                            Cancel = False
                            excluiLinha(Tabela.Desconto)
                            Exit Sub
                        End If
                    Else

                        ' Repeat check by numeric value, ignoring the row being edited.
                        For wRetIdx = 1 To UBound(glfTabelaLiquido)
                            If Val(glfTabelaLiquido(wRetIdx).campo1) = Val(Value) And Not wRetIdx = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The description is written before the existence check, so a refused code
                        ' leaves campo2 empty.
                        glfTabelaLiquido(Row).campo2 = _
                        Procuraverba(Val(Value), " ")

                        If glfTabelaLiquido(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            tgrLiquido.Refresh(0)
                        End If

                    End If
                    glfTabelaLiquido(Row).campo1 = Value

                Case 3
                    ' An empty operation is tolerated above the trailing row without changing the
                    ' stored value.
                    If Value = "" AndAlso Row < UBound(glfTabelaLiquido) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaLiquido(Row).campo3 = Value
                    tgrLiquido.Refresh(0)
                Case 4
                    If Value = "" AndAlso Row < UBound(glfTabelaLiquido) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaLiquido(Row).campo4 = UCase(Value)
                    tgrLiquido.Refresh(0)

            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tabela.Diarias has no branch in IncluiNovaLinha, so this changes no array or grid.
    ''' </summary>
    Private Sub tgrDiarias_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.Diarias)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tabela.Diarias has no branch in excluiLinha either, so this changes nothing.
    ''' </summary>
    Private Sub tgrDiarias_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.Diarias)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards cell-change handling for TgrFaltas to supTGCellChange.
    ''' </summary>
    Public Sub TgrFaltas_CellChange()
        Try
            supTGCellChange(TgrFaltas)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Besides moving column 2 clicks to column 1, this sends the cursor back to column 1 whenever
    ''' column 3 or 4 is clicked on a row with no code. Operation and indicator therefore cannot be
    ''' set before the code. With RowIndex 0 it reads the unused element 0.
    ''' </summary>
    Public Sub TgrFaltas_Click()
        Try
            If TgrFaltas.ColumnIndex = 2 Then TgrFaltas.ColumnIndex = 1
            If TgrFaltas.ColumnIndex > 2 AndAlso _
               glfTabelaFaltas(TgrFaltas.RowIndex).campo1 = "" Then _
               TgrFaltas.ColumnIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same Verba lookup flow as tgrRemuneracao_ButtonClick, writing the pick into TgrFaltas.
    ''' </summary>
    Public Sub TgrFaltas_ButtonClick()
        Try
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then

                supTGItemSelect(TgrFaltas)

                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies TgrFaltas cell text from glfTabelaFaltas, one element per grid row.
    ''' </summary>
    Public Sub TgrFaltas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrFaltas.Fetch
        Try
            If TgrFaltas.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = glfTabelaFaltas(Row).campo1
                Case 2
                    Value = glfTabelaFaltas(Row).campo2
                Case 3
                    Value = glfTabelaFaltas(Row).campo3
                Case 4
                    Value = glfTabelaFaltas(Row).campo4

            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering TgrFaltas is handed to supTGGotFocus.
    ''' </summary>
    Public Sub TgrFaltas_Enter()
        Try
            supTGGotFocus(TgrFaltas)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank element to glfTabelaFaltas so the row count stays equal to UBound.
    ''' </summary>
    Public Sub TgrFaltas_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.Funcao)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current TgrFaltas row through excluiLinha.
    ''' </summary>
    Public Sub TgrFaltas_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.Funcao)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same cell rules as tgrRemuneracao_CellValidate, applied to glfTabelaFaltas (TpVerba 2).
    ''' </summary>
    Public Sub TgrFaltas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrFaltas.CellValidate
        Try

            If Not supValidaCampo(TgrFaltas) Then Exit Sub

            Select Case col
                Case 1
                    ' An unchanged code is accepted without a lookup.
                    If glfTabelaFaltas(Row).campo1 = Value Then Exit Sub
                    If Value = "" Then
                        If Row < UBound(glfTabelaFaltas) Then
                            Cancel = False
                            excluiLinha(Tabela.Funcao)
                            Exit Sub
                        End If
                    Else

                        ' Repeat check by numeric value: "7" is refused if another row holds "07".
                        For wRetIdx = 1 To UBound(glfTabelaFaltas)
                            If Val(glfTabelaFaltas(wRetIdx).campo1) = Val(Value) And Not wRetIdx = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The description is written before the existence check, so a refused code
                        ' leaves campo2 empty.
                        glfTabelaFaltas(Row).campo2 = _
                        Procuraverba(Val(Value), " ")

                        If glfTabelaFaltas(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            TgrFaltas.Refresh(0)
                        End If

                    End If
                    glfTabelaFaltas(Row).campo1 = Value

                Case 3
                    ' An empty operation is tolerated above the trailing row; on the last row it
                    ' is refused.
                    If Value = "" AndAlso Row < UBound(glfTabelaFaltas) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaFaltas(Row).campo3 = Value
                    TgrFaltas.Refresh(0)
                Case 4
                    ' An empty indicator is tolerated above the trailing row; otherwise "m" is
                    ' stored as "M".
                    If Value = "" AndAlso Row < UBound(glfTabelaFaltas) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaFaltas(Row).campo4 = UCase(Value)
                    TgrFaltas.Refresh(0)

            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards cell-change handling for tgrOutras to supTGCellChange.
    ''' </summary>
    Public Sub tgrOutras_CellChange()
        Try
            supTGCellChange(tgrOutras)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Like TgrFaltas_Click, this keeps the cursor in column 1 until the row has a code.
    ''' </summary>
    Public Sub tgrOutras_Click()
        Try
            If tgrOutras.ColumnIndex = 2 Then tgrOutras.ColumnIndex = 1
            If tgrOutras.ColumnIndex > 2 AndAlso _
               glfTabelaOutras(tgrOutras.RowIndex).campo1 = "" Then _
               tgrOutras.ColumnIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same Verba lookup flow as tgrRemuneracao_ButtonClick, writing the pick into tgrOutras.
    ''' </summary>
    Public Sub tgrOutras_ButtonClick()
        Try
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then

                supTGItemSelect(tgrOutras)

                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies tgrOutras cell text from glfTabelaOutras, one element per grid row.
    ''' </summary>
    Public Sub tgrOutras_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrOutras.Fetch
        Try
            If tgrOutras.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = glfTabelaOutras(Row).campo1
                Case 2
                    Value = glfTabelaOutras(Row).campo2
                Case 3
                    Value = glfTabelaOutras(Row).campo3
                Case 4
                    Value = glfTabelaOutras(Row).campo4

            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering tgrOutras is handed to supTGGotFocus.
    ''' </summary>
    Public Sub tgrOutras_Enter()
        Try
            supTGGotFocus(tgrOutras)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank element to glfTabelaOutras so the row count stays equal to UBound.
    ''' </summary>
    Public Sub tgrOutras_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.Outras)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current tgrOutras row through excluiLinha.
    ''' </summary>
    Public Sub tgrOutras_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.Outras)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same cell rules as tgrRemuneracao_CellValidate, applied to glfTabelaOutras (TpVerba 3).
    ''' </summary>
    Public Sub tgrOutras_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrOutras.CellValidate
        Try

            If Not supValidaCampo(tgrOutras) Then Exit Sub

            Select Case col
                Case 1
                    ' An unchanged code is accepted without a lookup.
                    If glfTabelaOutras(Row).campo1 = Value Then Exit Sub
                    If Value = "" Then
                        If Row < UBound(glfTabelaOutras) Then
                            Cancel = False
                            excluiLinha(Tabela.Outras)
                            Exit Sub
                        End If
                    Else

                        ' Repeat check by numeric value across the other rows.
                        For wRetIdx = 1 To UBound(glfTabelaOutras)
                            If Val(glfTabelaOutras(wRetIdx).campo1) = Val(Value) And Not wRetIdx = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The description is written before the existence check, so a refused code
                        ' leaves campo2 empty.
                        glfTabelaOutras(Row).campo2 = _
                        Procuraverba(Val(Value), " ")

                        If glfTabelaOutras(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            tgrOutras.Refresh(0)
                        End If

                    End If
                    glfTabelaOutras(Row).campo1 = Value

                Case 3
                    ' An empty operation is tolerated above the trailing row without changing the
                    ' stored value.
                    If Value = "" AndAlso Row < UBound(glfTabelaOutras) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaOutras(Row).campo3 = Value
                    tgrOutras.Refresh(0)
                Case 4
                    If Value = "" AndAlso Row < UBound(glfTabelaOutras) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaOutras(Row).campo4 = UCase(Value)
                    tgrOutras.Refresh(0)

            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tabela.Previdencia has no branch in IncluiNovaLinha, so this changes no array or grid.
    ''' </summary>
    Private Sub tgrPrevidencia_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.Previdencia)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tabela.Previdencia has no branch in excluiLinha, so this changes nothing.
    ''' </summary>
    Private Sub tgrPrevidencia_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.Previdencia)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Redirects clicks on the trgVerbasFGTS description column to the code column.
    ''' </summary>
    Public Sub trgVerbasFGTS_Click()
        Try
            If trgVerbasFGTS.ColumnIndex = 2 Then trgVerbasFGTS.ColumnIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the first-tab grids, this sets the lookup parameters itself through the glb* globals.
    ''' It lists Verba rows whose tpCategoria is P, V, D or F, ordered by description, and returns
    ''' cdVerba. After a pick the cursor jumps straight to column 3 (operation) instead of sending
    ''' TAB.
    ''' </summary>
    Public Sub trgVerbasFGTS_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
            glbNomeColunas = "[Código][Descrição][Categoria]"
            glbTamanhoColunas = "10 40 10"
            glbRetorno = "cdVerba"
            glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','D','F')"
            glbSQL = glbSQL & " ORDER BY dsverba"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                supTGItemSelect(trgVerbasFGTS)
                trgVerbasFGTS.ColumnIndex = 3
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current trgVerbasFGTS row through excluiLinha.
    ''' </summary>
    Public Sub trgVerbasFGTS_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.FGTS)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies trgVerbasFGTS cell text from glfTabelaVerbasFGTS, one element per grid row.
    ''' </summary>
    Public Sub trgVerbasFGTS_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbasFGTS.Fetch
        Try
            If trgVerbasFGTS.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = glfTabelaVerbasFGTS(Row).campo1
                Case 2
                    Value = glfTabelaVerbasFGTS(Row).campo2
                Case 3
                    Value = glfTabelaVerbasFGTS(Row).campo3
                Case 4
                    Value = glfTabelaVerbasFGTS(Row).campo4
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank element to glfTabelaVerbasFGTS so the row count stays equal to UBound.
    ''' </summary>
    Public Sub trgVerbasFGTS_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.FGTS)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When ShitTabPressionado returns True as focus leaves the FGTS grid, tab 4 (the link grid,
    ''' just before the FGTS tab) is brought forward.
    ''' </summary>
    Public Sub trgVerbasFGTS_Leave()
        Try
            If ShitTabPressionado() Then
                picTabs.Tab = 4
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same cell rules as tgrRemuneracao_CellValidate for glfTabelaVerbasFGTS (TpVerba 5). Here the
    ''' grid is refreshed once after the code is stored, including when an empty code is stored on
    ''' the last row.
    ''' </summary>
    Public Sub trgVerbasFGTS_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbasFGTS.CellValidate
        Try

            If Not supValidaCampo(trgVerbasFGTS) Then Exit Sub

            Select Case col
                Case 1
                    ' An unchanged code is accepted without a lookup.
                    If glfTabelaVerbasFGTS(Row).campo1 = Value Then Exit Sub
                    If Value = "" Then
                        If Row < UBound(glfTabelaVerbasFGTS) Then
                            Cancel = False
                            excluiLinha(Tabela.FGTS)
                            Exit Sub
                        End If
                    Else
                        ' Repeat check by numeric value across the other rows.
                        For wRetIdx = 1 To UBound(glfTabelaVerbasFGTS)
                            If Val(glfTabelaVerbasFGTS(wRetIdx).campo1) = Val(Value) And Not wRetIdx = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The description is written before the existence check, so a refused code
                        ' leaves campo2 empty.
                        glfTabelaVerbasFGTS(Row).campo2 = _
                        Procuraverba(Val(Value), " ")

                        If glfTabelaVerbasFGTS(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    glfTabelaVerbasFGTS(Row).campo1 = Value
                    trgVerbasFGTS.Refresh(0)

                Case 3
                    ' An empty operation is tolerated above the trailing row; on the last row it
                    ' fails the check below.
                    If Value = "" AndAlso Row < UBound(glfTabelaVerbasFGTS) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaVerbasFGTS(Row).campo3 = Value
                    trgVerbasFGTS.Refresh(0)
                Case 4
                    If Value = "" AndAlso Row < UBound(glfTabelaVerbasFGTS) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaVerbasFGTS(Row).campo4 = UCase(Value)
                    trgVerbasFGTS.Refresh(0)
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Redirects clicks on the trgVerbasPrevGeral description column to the code column.
    ''' </summary>
    Public Sub trgVerbasPrevGeral_Click()
        Try
            If trgVerbasPrevGeral.ColumnIndex = 2 Then trgVerbasPrevGeral.ColumnIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same category-restricted Verba lookup as trgVerbasFGTS_ButtonClick. A pick goes into
    ''' trgVerbasPrevGeral and the cursor moves to column 3.
    ''' </summary>
    Public Sub trgVerbasPrevGeral_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
            glbNomeColunas = "[Código][Descrição][Categoria]"
            glbTamanhoColunas = "10 40 10"
            glbRetorno = "cdVerba"
            glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','D','F')"
            glbSQL = glbSQL & " ORDER BY dsverba"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                supTGItemSelect(trgVerbasPrevGeral)
                trgVerbasPrevGeral.ColumnIndex = 3
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current trgVerbasPrevGeral row through excluiLinha.
    ''' </summary>
    Public Sub trgVerbasPrevGeral_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.PrevGeral)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies trgVerbasPrevGeral cell text from glfTabelaVerbasPrev, one element per grid row.
    ''' </summary>
    Public Sub trgVerbasPrevGeral_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbasPrevGeral.Fetch
        Try
            If trgVerbasPrevGeral.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = glfTabelaVerbasPrev(Row).campo1
                Case 2
                    Value = glfTabelaVerbasPrev(Row).campo2
                Case 3
                    Value = glfTabelaVerbasPrev(Row).campo3
                Case 4
                    Value = glfTabelaVerbasPrev(Row).campo4
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank element to glfTabelaVerbasPrev so the row count stays equal to UBound.
    ''' </summary>
    Public Sub trgVerbasPrevGeral_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.PrevGeral)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same cell rules as trgVerbasFGTS_CellValidate, applied to glfTabelaVerbasPrev (TpVerba 6),
    ''' including the default rows Leitura may have added.
    ''' </summary>
    Public Sub trgVerbasPrevGeral_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbasPrevGeral.CellValidate
        Try

            If Not supValidaCampo(trgVerbasPrevGeral) Then Exit Sub

            Select Case col
                Case 1
                    ' An unchanged code is accepted without a lookup.
                    If glfTabelaVerbasPrev(Row).campo1 = Value Then Exit Sub
                    If Value = "" Then
                        If Row < UBound(glfTabelaVerbasPrev) Then
                            Cancel = False
                            excluiLinha(Tabela.PrevGeral)
                            Exit Sub
                        End If
                    Else
                        ' Repeat check by numeric value, so a code already present among the
                        ' defaults cannot be entered again.
                        For wRetIdx = 1 To UBound(glfTabelaVerbasPrev)
                            If Val(glfTabelaVerbasPrev(wRetIdx).campo1) = Val(Value) And Not wRetIdx = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The description is written before the existence check, so a refused code
                        ' leaves campo2 empty.
                        glfTabelaVerbasPrev(Row).campo2 = _
                        Procuraverba(Val(Value), " ")

                        If glfTabelaVerbasPrev(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    glfTabelaVerbasPrev(Row).campo1 = Value
                    trgVerbasPrevGeral.Refresh(0)

                Case 3
                    ' An empty operation is tolerated above the trailing row without changing the
                    ' stored value.
                    If Value = "" AndAlso Row < UBound(glfTabelaVerbasPrev) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaVerbasPrev(Row).campo3 = Value
                    trgVerbasPrevGeral.Refresh(0)
                Case 4
                    If Value = "" AndAlso Row < UBound(glfTabelaVerbasPrev) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaVerbasPrev(Row).campo4 = UCase(Value)
                    trgVerbasPrevGeral.Refresh(0)
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Redirects clicks on the trgVerbasPrevRegime description column to the code column.
    ''' </summary>
    Public Sub trgVerbasPrevRegime_Click()
        Try
            If trgVerbasPrevRegime.ColumnIndex = 2 Then trgVerbasPrevRegime.ColumnIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same category-restricted Verba lookup as trgVerbasFGTS_ButtonClick. A pick goes into
    ''' trgVerbasPrevRegime and the cursor moves to column 3.
    ''' </summary>
    Public Sub trgVerbasPrevRegime_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
            glbNomeColunas = "[Código][Descrição][Categoria]"
            glbTamanhoColunas = "10 40 10"
            glbRetorno = "cdVerba"
            glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','D','F')"
            glbSQL = glbSQL & " ORDER BY dsverba"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                supTGItemSelect(trgVerbasPrevRegime)
                trgVerbasPrevRegime.ColumnIndex = 3
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current trgVerbasPrevRegime row through excluiLinha.
    ''' </summary>
    Public Sub trgVerbasPrevRegime_RowDelete(ByVal Row As Integer)
        Try
            excluiLinha(Tabela.PrevRegime)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies trgVerbasPrevRegime cell text from glfTabelaVerbasPrevRegime, one element per grid
    ''' row.
    ''' </summary>
    Public Sub trgVerbasPrevRegime_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbasPrevRegime.Fetch
        Try
            If trgVerbasPrevRegime.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = glfTabelaVerbasPrevRegime(Row).campo1
                Case 2
                    Value = glfTabelaVerbasPrevRegime(Row).campo2
                Case 3
                    Value = glfTabelaVerbasPrevRegime(Row).campo3
                Case 4
                    Value = glfTabelaVerbasPrevRegime(Row).campo4
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank element to glfTabelaVerbasPrevRegime so the row count stays equal to UBound.
    ''' </summary>
    Public Sub trgVerbasPrevRegime_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha(Tabela.PrevRegime)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same cell rules as trgVerbasFGTS_CellValidate, applied to glfTabelaVerbasPrevRegime (TpVerba
    ''' 7).
    ''' </summary>
    Public Sub trgVerbasPrevRegime_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbasPrevRegime.CellValidate
        Try

            If Not supValidaCampo(trgVerbasPrevRegime) Then Exit Sub

            Select Case col
                Case 1
                    ' An unchanged code is accepted without a lookup.
                    If glfTabelaVerbasPrevRegime(Row).campo1 = Value Then Exit Sub
                    If Value = "" Then
                        If Row < UBound(glfTabelaVerbasPrevRegime) Then
                            Cancel = False
                            excluiLinha(Tabela.PrevRegime)
                            Exit Sub
                        End If
                    Else
                        ' Repeat check by numeric value across the other rows.
                        For wRetIdx = 1 To UBound(glfTabelaVerbasPrevRegime)
                            If Val(glfTabelaVerbasPrevRegime(wRetIdx).campo1) = Val(Value) And Not wRetIdx = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' The description is written before the existence check, so a refused code
                        ' leaves campo2 empty.
                        glfTabelaVerbasPrevRegime(Row).campo2 = _
                        Procuraverba(Val(Value), " ")

                        If glfTabelaVerbasPrevRegime(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    glfTabelaVerbasPrevRegime(Row).campo1 = Value
                    trgVerbasPrevRegime.Refresh(0)

                Case 3
                    ' An empty operation is tolerated above the trailing row; on the last row it
                    ' is refused.
                    If Value = "" AndAlso Row < UBound(glfTabelaVerbasPrevRegime) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaVerbasPrevRegime(Row).campo3 = Value
                    trgVerbasPrevRegime.Refresh(0)
                Case 4
                    If Value = "" AndAlso Row < UBound(glfTabelaVerbasPrevRegime) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaVerbasPrevRegime(Row).campo4 = UCase(Value)
                    trgVerbasPrevRegime.Refresh(0)
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For a stored link row (ID &gt; 0), passes its ID to IdExcluido on the shared glfVinculo
    ''' instance. Rows with ID 0 are not reported. Dados is positioned on Row first so the ID is
    ''' read from the deleted row.
    ''' </summary>
    Public Sub trgVerbasVinculo_RowDelete(ByVal Row As Integer)

        Try
            glfGridVinculo.Dados.Index = Row

            If glfGridVinculo.Dados.FieldByName("ID").AsInteger > 0 Then
                glfVinculo.IdExcluido(glfGridVinculo.Dados.FieldByName("ID").AsInteger)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Re-applies the COMPLEMENTAR rule on every cell change, so editability follows the TCE code
    ''' as it is edited.
    ''' </summary>
    Public Sub trgVerbasVinculo_CellChange()
        ValidarCamposComplementar()
    End Sub

    ''' <summary>
    ''' Re-applies the COMPLEMENTAR rule before focus leaves the link grid.
    ''' </summary>
    Public Sub trgVerbasVinculo_Validate(ByRef cancel As Boolean)
        ValidarCamposComplementar()
    End Sub

    ''' <summary>
    ''' COMPLEMENTAR is editable only for TCE codes 107, 123 and 124. For any other code its value
    ''' is reset to 0 (the blank item). Example: a row with 107 and Sim changed to 100 gets
    ''' COMPLEMENTAR 0 and a locked column.
    ''' </summary>
    Private Sub ValidarCamposComplementar()

        ' Works on the grid's current row, so Dados is positioned there before its fields are
        ' read.
        glfGridVinculo.Dados.Index = trgVerbasVinculo.RowIndex

        If glfGridVinculo.Dados.FieldByName("CODIGO_TCE").AsInteger = 107 _
            OrElse glfGridVinculo.Dados.FieldByName("CODIGO_TCE").AsInteger = 123 _
            OrElse glfGridVinculo.Dados.FieldByName("CODIGO_TCE").AsInteger = 124 Then
            ' Column 5 is COMPLEMENTAR, counted in the order subInicializaGridVinculo adds the
            ' columns.
            trgVerbasVinculo.Column(5).Editable = True
        Else
            trgVerbasVinculo.Column(5).Editable = False
            glfGridVinculo.Dados.FieldByName("COMPLEMENTAR").AsInteger = 0
        End If

        ' Refreshes the grid so the reset value and editability show at once.
        trgVerbasVinculo.Refresh(0)
    End Sub


#Region "[FORM DESIGNER]"
    ''' <summary>
    ''' Hands the form to SUControlador. All state is set up later by Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Tab control: tabs 0 to 3 hold the first four lists, 4 the link grid, 5 FGTS, 6 the
    ''' general-regime list and 7 the own-regime list.
    ''' </summary>
    Public WithEvents picTabs As SUControls.ISUSSTab

    Public WithEvents optAtosPessoal As SUControls.ISUOptionButton

    Public WithEvents optRemuneracao As SUControls.ISUOptionButton

    Public WithEvents tgrRemuneracao As SUControls.ISUGrid

    Public WithEvents TgrFaltas As SUControls.ISUGrid

    Public WithEvents tgrOutras As SUControls.ISUGrid

    Public WithEvents tgrLiquido As SUControls.ISUGrid

    Public WithEvents trgVerbasFGTS As SUControls.ISUGrid

    Public WithEvents trgVerbasPrevGeral As SUControls.ISUGrid

    Public WithEvents trgVerbasPrevRegime As SUControls.ISUGrid

    ''' <summary>
    ''' Button bar whose Menu is checked by supVerificaAutorizacao before a save writes anything.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Grid driven by glfGridVinculo; its RowIndex positions Dados in the link-grid handlers.
    ''' </summary>
    Public WithEvents trgVerbasVinculo As SUControls.ISUGrid

    ''' <summary>
    ''' Prefix typed by the user. The save compares its trimmed text with prefixoVerbas and writes
    ''' it when they differ.
    ''' </summary>
    Public WithEvents mskPrefixo As SUControls.ISUMask

#End Region

End Class
