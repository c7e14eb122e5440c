' Maintains, for each transport company in EmpresaTransporte, the pay item (verba) credited to
' employees and the discount verba charged back to them, shown in an editable grid. CarregaGrid
' loads the table into locMatrizEmpresa, and ArrayAnterior keeps a copy of what was loaded.
' trgEmpresa_Fetch feeds grid cells from locMatrizEmpresa, and trgEmpresa_CellValidate checks each
' edit before writing it back. sbbButtonBar_Grava checks every row again and cleans up formulas
' and transport movements for discount verbas whose paired verba changed. It then writes the rows
' in one transaction and resequences incidence bases between two SegurancaVerba flag updates.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.CompatibilityHelpers
Imports VBLibrary.StringsHelper_Renamed
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSUERROS
Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports SULibrary.modSUREG
Imports SULibrary.modSUSQL
Imports SULibrary.modSU_CT
Imports SULibrary.modSU_FILE
Imports SUControls
Imports SUControls.modSUFORM
Imports SUControls.modSUGRAF
Imports SUControls.modSUHELP
Imports SUControls.modSULIST
Imports SUControls.modSUTEXT
Imports SUControls.SUButtonBar
Imports SUControls.SUCheckBox
Imports SUControls.SUChecked
Imports SUControls.SUCombobox
Imports SUControls.SUCommandButton
Imports SUControls.SUFrame
Imports SUControls.SUGrid
Imports SUControls.SUGridCell
Imports SUControls.SULabel
Imports SUControls.SUMaskEdBox
Imports SUControls.SUMenu
Imports SUControls.SUOptionButtons
Imports SUControls.SUTabstrip
Imports SUControls.SUText
Imports GP.Comum.Designer

''' <summary>
''' Controller bound to the form passed to New; the grid, button bar and notice panel declared at
''' the end of the class are the controls it drives.
''' </summary>
Public Class clrEmpresaVTVerba
    Inherits SULibrary.SUControlador

#Region "Atributos"
    ''' <summary>
    ''' Selection data passed to Verifica_Seguranca_Calculo in Form_Load to detect a calculation
    ''' that is running or was interrupted.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Grid rows, 1-based: element 0 is never filled, so grid Row n reads element n directly.
    ''' campo1 is the company code, campo2 its description, campo3 the verba code, campo4 that
    ''' verba's description, campo5 the discount verba code and campo6 its description.
    ''' </summary>
    Dim locMatrizEmpresa() As typQualquer
    ''' <summary>
    ''' Copy of each row as CarregaGrid loaded it, at the same index as locMatrizEmpresa; Grava
    ''' compares it with the edited row to see whether the verba changed.
    ''' </summary>
    Dim ArrayAnterior() As typQualquer
    ''' <summary>
    ''' locLinha is the print-line buffer for sbbButtonBar_Imprime, locContador is the row loop
    ''' variable in CellValidate, and LocInCalculoFechado records in Grava whether the current
    ''' period's transport calculation is closed.
    ''' </summary>
    Dim locLinha As String = "", locContador As Short, LocInCalculoFechado
    ''' <summary>
    ''' Recordset over MovimentoTransporte used by Grava to find movements that still use a discount
    ''' verba being detached.
    ''' </summary>
    Dim snpWk As VBLibrary.DAORecordset

#End Region

#Region "Carrega Grid"

    ''' <summary>
    ''' Rebuilds both arrays from EmpresaTransporte, one element per record. If the query fails, it
    ''' returns with the arrays and grid already emptied.
    ''' </summary>
    Private Sub CarregaGrid()

        Dim rs As VBLibrary.DAORecordset

        ' Resetting to a single unused element 0 keeps the 1-based row numbering used everywhere
        ' else.
        ReDim locMatrizEmpresa(0)
        ReDim ArrayAnterior(0)

        trgEmpresa.Rows = 0 : trgEmpresa.Clear()

        glbSQL = "Select * from EmpresaTransporte "

        ' Snapshot read only; nothing is written back through this recordset.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rs) Then Exit Sub

        Do While Not rs.EOF
            ' Both arrays grow together, so their upper bounds always match and one index names
            ' the same company in each.
            ReDim Preserve locMatrizEmpresa(UBound6(locMatrizEmpresa, 1) + 1)
            ReDim Preserve ArrayAnterior(UBound6(ArrayAnterior, 1) + 1)
            locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo1 = rs("CdEmpresaTransp").Value
            locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo2 = rs("DsEmpresaTransp").Value
            ' A zero verba code leaves campo3 and campo4 unset, so the cell shows blank instead of
            ' 0.
            If rs("cdverba").Value > 0 Then
                locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo3 = rs("cdverba").Value
                ' The "A" mode of Procuraverba gives the text placed in the description column.
                ' The "D" and "C" modes are used elsewhere for the existence and category checks.
                locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo4 = Procuraverba(rs("cdverba").Value, "A")
            End If
            If rs("cdverbaDesconto").Value > 0 Then
                locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo5 = rs("cdverbaDesconto").Value
                locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo6 = Procuraverba(rs("cdverbaDesconto").Value, "A")
            End If

            ' Copies every field, not a reference, so later grid edits to locMatrizEmpresa leave
            ' this loaded snapshot unchanged.
            ArrayAnterior(UBound6(locMatrizEmpresa, 1)).campo1 = locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo1
            ArrayAnterior(UBound6(locMatrizEmpresa, 1)).campo2 = locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo2
            ArrayAnterior(UBound6(locMatrizEmpresa, 1)).campo3 = locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo3
            ArrayAnterior(UBound6(locMatrizEmpresa, 1)).campo4 = locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo4
            ArrayAnterior(UBound6(locMatrizEmpresa, 1)).campo5 = locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo5
            ArrayAnterior(UBound6(locMatrizEmpresa, 1)).campo6 = locMatrizEmpresa(UBound6(locMatrizEmpresa, 1)).campo6


            rs.MoveNext()
        Loop

        rs.Close()

        ' Row count equals the highest filled index. With no companies it is 0 and the grid stays
        ' empty.
        trgEmpresa.Rows = UBound6(locMatrizEmpresa, 1)
        trgEmpresa.RowIndex = 1
        ' Starts the cursor on the verba column, the first editable one.
        trgEmpresa.ColumnIndex = 3

        ' The grid pulls its cell text back through trgEmpresa_Fetch.
        trgEmpresa.Refresh(0)

    End Sub

#End Region


#Region "Botoes"

#Region "Botao Grava"

    ''' <summary>
    ''' Save runs in three passes. First it validates every row and stops at the first problem,
    ''' placing the cursor on the offending cell. Next it detaches formulas and movements of
    ''' discount verbas whose paired verba changed. Last it writes each row and links the formulas.
    ''' The last two passes share one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim contador As Short, contador2 As Short, intNovo As Short

        If supPermiteGravacao(Form, False, True) = False Then

            Exit Sub

        End If

        ' A payroll financial record for the period blocks saving; only the mouse pointer is
        ' restored.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        On Error GoTo trata_erro

        ' Row validation repeats the CellValidate rules over the whole grid. This catches rows
        ' that were loaded with bad data or changed without passing through CellValidate.
        For contador = 1 To UBound6(locMatrizEmpresa, 1)

            If Val(locMatrizEmpresa(contador).campo3) > 0 Then
                ' Refreshing the description here also serves as the existence test: an empty
                ' result means the code is not in Verba.
                locMatrizEmpresa(contador).campo4 = Procuraverba(locMatrizEmpresa(contador).campo3, "A")
                If locMatrizEmpresa(contador).campo4 = "" Then
                    supSMsgBox("Verba não cadastrada.", 48)
                    trgEmpresa.RowIndex = contador
                    trgEmpresa.ColumnIndex = 3
                    supVoltaCampo(trgEmpresa)
                    Exit Sub
                End If

                ' The verba column only accepts category "F" (formadora); the discount column
                ' below only accepts "D".
                If Procuraverba(Val(locMatrizEmpresa(contador).campo3), "C") <> "F" Then
                    supSMsgBox("Verba deve ser Categoria Formadora.", 48)
                    trgEmpresa.RowIndex = contador
                    trgEmpresa.ColumnIndex = 3
                    supVoltaCampo(trgEmpresa)
                    Exit Sub
                End If
                ' The inner loop compares against every row, the current one included. A verba
                ' used as a discount verba anywhere, even on its own row, is rejected. A repeat of
                ' the same verba is rejected only on another row.
                For contador2 = 1 To UBound6(locMatrizEmpresa, 1)
                    If Val(locMatrizEmpresa(contador2).campo5) > 0 Then
                        ' Plain string comparison, so "7" and "07" count as different codes here.
                        If locMatrizEmpresa(contador).campo3 = locMatrizEmpresa(contador2).campo5 Then
                            supSMsgBox("Verba já informada na coluna Verba Desconto Funcionário.", 48)
                            trgEmpresa.RowIndex = contador
                            trgEmpresa.ColumnIndex = 3
                            supVoltaCampo(trgEmpresa)
                            Exit Sub
                        End If

                    End If
                    If Val(locMatrizEmpresa(contador2).campo3) > 0 Then
                        If locMatrizEmpresa(contador2).campo3 = locMatrizEmpresa(contador).campo3 And contador <> contador2 Then
                            supSMsgBox("Verba já informada na Empresa = " & locMatrizEmpresa(contador2).campo1 & ".", 48)
                            trgEmpresa.RowIndex = contador
                            trgEmpresa.ColumnIndex = 3
                            supVoltaCampo(trgEmpresa)
                            Exit Sub
                        End If
                    End If

                Next contador2
            End If


            ' A discount verba needs a verba on the same row. Example: campo3 = "" and campo5 =
            ' "12" stops here with the cursor on column 3.
            If Val(locMatrizEmpresa(contador).campo5) > 0 Then
                If Val(locMatrizEmpresa(contador).campo3) = 0 Then
                    supSMsgBox("Verba Desconto para ser cadastrada deve existir uma verba cadastrada no campo Verba!", 48)
                    trgEmpresa.RowIndex = contador
                    trgEmpresa.ColumnIndex = 3
                    supVoltaCampo(trgEmpresa)
                    Exit Sub
                End If

                locMatrizEmpresa(contador).campo6 = Procuraverba(locMatrizEmpresa(contador).campo5, "A")
                If locMatrizEmpresa(contador).campo6 = "" Then
                    supSMsgBox("Verba Desconto não cadastrada.", 48)
                    trgEmpresa.RowIndex = contador
                    trgEmpresa.ColumnIndex = 5
                    supVoltaCampo(trgEmpresa)
                    Exit Sub
                End If

                If Procuraverba(Val(locMatrizEmpresa(contador).campo5), "C") <> "D" Then
                    supSMsgBox("Verba Desconto deve ser Categoria Desconto.", 48)
                    trgEmpresa.RowIndex = contador
                    trgEmpresa.ColumnIndex = 5
                    supVoltaCampo(trgEmpresa)
                    Exit Sub
                End If

                ' Mirror of the check above: the discount code must not appear as a verba on any
                ' row, nor as a discount verba on any other row.
                For contador2 = 1 To UBound6(locMatrizEmpresa, 1)
                    If Val(locMatrizEmpresa(contador2).campo3) > 0 Then
                        If locMatrizEmpresa(contador2).campo3 = locMatrizEmpresa(contador).campo5 Then
                            supSMsgBox("Verba já informada na coluna Verba.", 48)
                            trgEmpresa.RowIndex = contador
                            trgEmpresa.ColumnIndex = 5
                            supVoltaCampo(trgEmpresa)
                            Exit Sub
                        End If

                    End If
                    If Val(locMatrizEmpresa(contador2).campo5) > 0 Then
                        If locMatrizEmpresa(contador2).campo5 = locMatrizEmpresa(contador).campo5 And contador <> contador2 Then
                            supSMsgBox("Verba já informada na Empresa = " & locMatrizEmpresa(contador2).campo1 & ".", 48)
                            trgEmpresa.RowIndex = contador
                            trgEmpresa.ColumnIndex = 5
                            supVoltaCampo(trgEmpresa)
                            Exit Sub
                        End If
                    End If

                Next contador2
            End If

        Next contador

        ' 11 is the hourglass pointer; every exit below resets it to 0.
        Screen6.MousePointer = 11

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' The cleanup and update loops below share one transaction. supRollback is reached only
        ' when formula linking fails.
        supBeginTrans()

        For contador = 1 To UBound6(locMatrizEmpresa, 1)
            If Trim(locMatrizEmpresa(contador).campo1) <> "" Then
                ' Cleanup runs only when the loaded row had both a verba and a discount verba and
                ' the verba code is now different. Example: loaded 10/20, edited 11/20 triggers
                ' cleanup of discount verba 20. Loaded 10/0 does not.
                If Val(locMatrizEmpresa(contador).campo3) <> Val(ArrayAnterior(contador).campo3) And Val(ArrayAnterior(contador).campo3) > 0 And Val(ArrayAnterior(contador).campo5) > 0 Then
                    Dim cdFormula As Short
                    ' The formula to remove is the one hanging on the old discount verba, taken
                    ' from ArrayAnterior.
                    glbSQL = "SELECT cdFormula from Verba where cdverba = " & Val(ArrayAnterior(contador).campo5)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF = False Then cdFormula = CShort(glbSnapShot("cdFormula").Value)
                    glbSnapShot.Close()
                    If cdFormula > 0 Then
                        ' BaseFormula rows go before the Formula row they refer to.
                        ' Verba.cdFormula is then zeroed so it no longer points at the deleted
                        ' formula.
                        glbSQL = "DELETE * " : glbSQL = glbSQL & " FROM BaseFormula "
                        glbSQL = glbSQL & "WHERE cdFormula = " & cdFormula
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
                        glbSQL = "DELETE * " : glbSQL = glbSQL & " FROM Formula "
                        glbSQL = glbSQL & "WHERE cdFormula = " & cdFormula
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
                    End If
                    glbSQL = "UPDATE Verba set cdFormula = 0"
                    glbSQL = glbSQL & " where cdVerba = " & Val(ArrayAnterior(contador).campo5)
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma)
                    ' Jet-style date literal between # signs in month/day/year order. It selects
                    ' movements from the current reference date onward that still use the old
                    ' discount verba.
                    glbSQL = "select distinct dtRefPeriodo, DtRefDesconto from MovimentoTransporte where DtRefDesconto >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
                    glbSQL = glbSQL & " and cdverbaDesconto = " & Val(ArrayAnterior(contador).campo5)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpWk) Then Exit Sub
                    If snpWk.EOF = False Then
                        LocInCalculoFechado = False
                        ' The period counts as closed only when the reference date has a payroll
                        ' movement and VerificaCalculoFechadoVT returns non-zero. Movements in a
                        ' closed calculation are left in place.
                        If VerificaDataMovimentoFolha(glbDtRef, "") Then
                            If VerificaCalculoFechadoVT(-1, glbDtRef, False) <> 0 Then
                                LocInCalculoFechado = True
                            End If
                        End If
                        If Not LocInCalculoFechado Then
                            supSMsgBox("Atenção caso haja cálculo ABERTO já efetuado com as verbas que foram alteradas deverá ser refeito esse cálculo, devido existir no movimento vale transporte registros com a verba envolvida e que sera excluída.", 48)
                            ' 36 asks a Yes/No question and 6 is the Yes answer. Declining keeps
                            ' the movements while the verba change is still saved below.
                            If supFMsgBox("Confirma a exclusão do movimento de transporte?", 36, 0) = 6 Then
                                glbSQL = "DELETE * "
                                glbSQL = glbSQL & " FROM MovimentoTransporte where DtRefDesconto >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
                                glbSQL = glbSQL & " and cdverbaDesconto = " & Val(ArrayAnterior(contador).campo5)
                                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma)
                            End If
                        End If
                    End If
                    snpWk.Close()
                End If
            End If
        Next contador

        ' Writes both codes for every row with a company code. A blank code becomes 0 through Val,
        ' which clears the link.
        For contador = 1 To UBound6(locMatrizEmpresa, 1)
            If Trim(locMatrizEmpresa(contador).campo1) <> "" Then
                glbSQL = "UPDATE EmpresaTransporte SET "
                glbSQL = glbSQL & "CdVerba = " & Val(locMatrizEmpresa(contador).campo3)
                glbSQL = glbSQL & ", CdVerbaDesconto = " & Val(locMatrizEmpresa(contador).campo5)
                glbSQL = glbSQL & " WHERE "
                ' The row is located by its position in the grid, contador, not by the code held
                ' in campo1.
                glbSQL = glbSQL & "cdEmpresaTransp = " & CStr(contador)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then GoTo trata_erro
                eSocial_LogParametrosCalculo_Grava("Verbas de Vale Transporte", "ALT EMPRESATRANSPORTE - cdEmpresaTransp:" & CStr(contador))
                ' VinculaVerbaVTF receives the verba, the discount verba and the company
                ' description cut to 50 characters. A failure rolls back every update made so far
                ' in this save.
                If VinculaVerbaVTF(Val(locMatrizEmpresa(contador).campo3), Val(locMatrizEmpresa(contador).campo5), Mid(locMatrizEmpresa(contador).campo2, 1, 50)) = False Then
                    supSMsgBox("Erro ao vincular fórmula na verba de vale transporte, a mesma é gerada ao vincular a verba (" & Val(locMatrizEmpresa(contador).campo5) & ").", 48)
                    supRollback()
                    Screen6.MousePointer = 0
                    Exit Sub
                End If
                ' intNovo is never set in this method, so it is 0 and the log entry is tagged
                ' "ALT".
                If supLogAtualizacao(sbbButtonBar.Menu, If(intNovo, "INC", "ALT") & " Verba Emp.ValeT - cdverba: " & Val(locMatrizEmpresa(contador).campo2) & " Verba Emp.ValeT - cdEmpresa: " & CStr(contador)) = False Then GoTo trata_erro

            End If

        Next contador

        supCommitTrans()

        ' The notice panel stays visible until Limpa hides it.
        If supAmbienteDesktop() = True Then
            CType(pnlAviso, VB6Label).Visible = True
        End If
        'Resequencializar Bases de Incidências
        Atualiza_Seguranca_Verba("N")
        ' inGravouOk is "N" while resequencing runs and goes back to "S" only afterwards. If
        ' resequencing does not finish, the flag still shows "N".
        Call Resequencializar(10000)
        Atualiza_Seguranca_Verba("S")

        ' Save stays disabled until the form is reloaded.
        sbbButtonBar.Buttons("Grava").Enabled = False

        Screen6.MousePointer = 0

        ' *********************************************************************************
        ' ESOCIAL
        ' *********************************************************************************
        Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        Exit Sub

' supVerificaErro chooses: 1 retries the failed statement with Resume; 2 falls through to clear
' the form; any other result leaves the method as it is.
trata_erro:

        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

            Case Else

                Exit Sub

        End Select

        supLimpaForm(Form)

        Screen6.MousePointer = 0

    End Sub

    ''' <summary>
    ''' Sets inGravouOk on every SegurancaVerba row, since the UPDATE has no WHERE. It uses its own
    ''' transaction, which is rolled back if the statement fails.
    ''' </summary>
    Private Sub Atualiza_Seguranca_Verba(ByVal PParametro As Object)

        supBeginTrans()

        glbSQL = "UPDATE SegurancaVerba SET "
        ' Embedded double quotes are doubled so the value stays inside the quoted SQL literal.
        glbSQL = glbSQL & "inGravouOk = """ & supDuplicaAspas(CStr(PParametro)) & """"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()

    End Sub

#End Region


#Region "Botao Imprime"

    ''' <summary>
    ''' Prints one line per company in code order, reading descriptions straight from the database
    ''' instead of the grid. Unsaved grid edits are therefore not printed.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rs As VBLibrary.DAORecordset

        Try
            Screen6.MousePointer = 11

            glbSQL = "Select * from EmpresaTransporte order by CdEmpresaTransp"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then

                supSMsgBox("Não existem dados para a impressão.", 48)

            Else

                ' The header is a run of <@...@> segments: company name, report title, reference
                ' month/year and the column caption line. If initialising fails, it jumps to final
                ' without printing.
                If supInicializaRelatorio(222, "<@" & glbNomeEmpresa & "@><@Tabela de Empresa Transporte Verba@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ Empresa                                          Verba                                Verba Desconto                     @>", Nothing) = False Then
                    GoTo final
                End If

                Do While Not rs.EOF
                    locLinha = ""
                    glbItemSelect = CStr(rs("CdEmpresaTransp").Value & "-" & rs("DsEmpresaTransp").Value)
                    ' The company column is cut to 49 characters and padded with spaces to 49,
                    ' then one separator follows. Example: "3-Norte" (7 chars) gets 42 spaces.
                    locLinha = locLinha & Mid(RTrim(glbItemSelect), 1, 49) & Space(49 - Len6(Mid(RTrim(glbItemSelect), 1, 49))) & " "
                    ' Verba columns are 35 characters plus two spaces. When a code is zero nothing
                    ' is appended for that column.
                    If rs("cdverba").Value > 0 Then
                        glbItemSelect = CStr(rs("cdverba").Value & "-" & BuscaDescricao("Verba", rs("cdverba").Value, "cdVerba", "dsVerba", ""))
                        locLinha = locLinha & Mid(RTrim(glbItemSelect), 1, 35) & Space(35 - Len6(Mid(RTrim(glbItemSelect), 1, 35))) & "  "
                    End If
                    If rs("cdverbaDesconto").Value > 0 Then
                        glbItemSelect = CStr(rs("cdverbaDesconto").Value & "-" & BuscaDescricao("Verba", rs("cdverbaDesconto").Value, "cdVerba", "dsVerba", ""))
                        locLinha = locLinha & Mid(RTrim(glbItemSelect), 1, 35) & Space(35 - Len6(Mid(RTrim(glbItemSelect), 1, 35))) & "  "
                    End If
                    supImprimeLinha(locLinha, "")
                    rs.MoveNext()
                Loop

                supFinalizaRelatorio(Nothing)

            End If
final:

            Screen6.MousePointer = 0

            supVoltaCampo(trgEmpresa)

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Botao Limpa"

    ''' <summary>
    ''' Hides the notice panel, discards grid edits and reloads from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            If supAmbienteDesktop() = True Then
                CType(pnlAviso, VB6Label).Visible = False
            End If

            Limpa_form()

            CarregaGrid()

            supVoltaCampo(trgEmpresa)

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


#End Region

#End Region

#Region "Form Load"

    ''' <summary>
    ''' Window width follows the MDI parent minus a margin, and the grid is slightly narrower than
    ''' the window.
    ''' </summary>
    Public Sub Form_Load()
        Try

            If supAmbienteDesktop() = True Then
                Form.Width = mdiPrincipal.Width - 3000
                trgEmpresa.Width = Form.Width - 300
            End If

            Call ajustaPropriedadesPadrao(Form)

            ' The caption decides the mode. A caption ending in "(Consulta)" marks read-only mode,
            ' with Grava disabled. Form_Unload reads that caption to decide whether to drop
            ' SegurancaVerba, so both read-only branches must keep the "(Consulta)" text.
            If SegurancaVerbaCreate() = 0 Then
                ' A non-empty result means a calculation is running or was interrupted, so the
                ' form opens read-only.
                If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
                    If supAmbienteDesktop() = True Then
                        Form.Caption = "Verbas Empresa Vale Transporte (Consulta)"
                    End If
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", 48)
                Else
                    If supAmbienteDesktop() = True Then
                        Form.Caption = "Verbas de Vale Transporte"

                    End If
                End If
            Else
                If supAmbienteDesktop() = True Then
                    Form.Caption = "Verbas de Vale Transporte (Consulta)"
                End If
                sbbButtonBar.Buttons("Grava").Enabled = False

            End If

            ' Only the two verba columns get a lookup button, which raises trgEmpresa_ButtonClick.
            trgEmpresa.Column(3).HelpButton = True
            trgEmpresa.Column(5).HelpButton = True

            ' The table name alone is passed as the source; the result lands in glbSnapShot.
            glbSQL = "InstalacaoGeral"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                ' Ctrl+F4 closes the MDI child. The form closes whenever InstalacaoGeral is empty
                ' or InQuebraValeTransporte is null or blank.
                SendKeys("^{F4}", False)
                Exit Sub
            End If

            If IsNull(glbSnapShot("InQuebraValeTransporte").Value) Then
                SendKeys("^{F4}", False)
                Exit Sub
            Else
                If Trim(glbSnapShot("InQuebraValeTransporte").Value & "") = "" Then
                    SendKeys("^{F4}", False)
                    Exit Sub
                End If
            End If
            glbSnapShot.Close()

            Screen6.MousePointer = 11

            ' CarregaGrid resets the same arrays itself, so the grid is empty while it loads.
            Limpa_form()

            CarregaGrid()

            If supAmbienteDesktop() = True Then
                sbbButtonBar.ButtonVisible("Exclui") = False
            End If

            Screen6.MousePointer = 0

            ' *********************************************************************************
            ' ESOCIAL
            ' *********************************************************************************
            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Catch exc As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

#Region "Evento UnLoad (Form)"
    ''' <summary>
    ''' Only an editable desktop form, one whose caption lacks "(Consulta)", drops SegurancaVerba.
    ''' Errors are ignored so closing always completes.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        If supAmbienteDesktop() Then
            If InStr(Form.Caption, "(Consulta)") = 0 Then
                SegurancaVerbaDrop()
            End If
        End If
    End Sub
#End Region

#Region "Subrotinas"

    ''' <summary>
    ''' Puts both arrays back to their single unused element and empties the grid, leaving it with
    ''' no rows.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            ReDim locMatrizEmpresa(0)
            ReDim ArrayAnterior(0)

            trgEmpresa.Rows = 0 : trgEmpresa.Clear()

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


#End Region

#Region "Fetch"

    Public Sub trgEmpresa_CellChange()

        Try

            supTGCellChange(trgEmpresa)

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the cursor on the two editable columns: a click anywhere else moves it to column 3
    ''' (verba).
    ''' </summary>
    Public Sub trgEmpresa_Click()

        Try
            If trgEmpresa.ColumnIndex <> 3 And trgEmpresa.ColumnIndex <> 5 Then
                trgEmpresa.ColumnIndex = 3
            End If
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Sets the shared globals read by supConsultaTabela: title, column widths, table, fields,
    ''' headers and return field. The lookup list is limited to verbas of the category the clicked
    ''' column accepts.
    ''' </summary>
    Public Sub trgEmpresa_ButtonClick()

        Try

            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47 4 4"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba @dsVerba tpCategoria tpReferencia "
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba,tpCategoria,tpReferencia FROM Verba where tpCategoria = "
            ' Column 3 lists category 'F' verbas and column 5 lists category 'D'.
            Select Case trgEmpresa.ColumnIndex
                Case 3
                    glbSQL = glbSQL & "'F'"
                Case 5
                    glbSQL = glbSQL & "'D'"
            End Select
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' The chosen code is written into the current cell. TAB moves on, and
                ' glbItemSelect is reset so a later lookup does not reuse this pick.
                supTGItemSelect(trgEmpresa)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6

            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text on demand: Row indexes locMatrizEmpresa directly and col 1 to 6 maps to
    ''' campo1 to campo6. Any other column leaves Value unchanged.
    ''' </summary>
    Public Sub trgEmpresa_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEmpresa.Fetch

        Try

            Select Case col

                Case 1
                    Value = Trim(locMatrizEmpresa(Row).campo1)
                Case 2
                    Value = Trim(locMatrizEmpresa(Row).campo2)
                Case 3
                    Value = Trim(locMatrizEmpresa(Row).campo3)
                Case 4
                    Value = Trim(locMatrizEmpresa(Row).campo4)
                Case 5
                    Value = Trim(locMatrizEmpresa(Row).campo5)
                Case 6
                    Value = Trim(locMatrizEmpresa(Row).campo6)

            End Select

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgEmpresa_Enter()

        Try
            supTGGotFocus(trgEmpresa)
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Validates one edited cell before the grid accepts it. Setting Cancel rejects the entry.
    ''' Column 3 stops at the first failed check, while column 5 runs all of its checks.
    ''' </summary>
    Public Sub trgEmpresa_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEmpresa.CellValidate

        Try

            If supValidaCampo(trgEmpresa) = False Then Exit Sub

            Select Case col

                Case 3
                    ' The literal "0" enters the checking branch; blank or other non-numeric text
                    ' clears the verba.
                    If Val(Value) > 0 Or Trim(Value) = "0" Then
                        If Procuraverba(Value, "D") = "" Then
                            supSMsgBox("Verba não cadastrada.", 48)
                            Cancel = True

                        Else

                            glbSQL = Procuraverba(Value, "C")

                            If glbSQL <> "F" Then

                                supSMsgBox("Verba deve ser Formadora.", 48)
                                Cancel = True

                            Else

                                locMatrizEmpresa(Row).campo4 = Procuraverba(Value, "A")
                                For locContador = 1 To UBound6(locMatrizEmpresa, 1)
                                    ' Codes are normalised through CShort and Str6 before
                                    ' comparison, so "007" matches a stored "7". A value above the
                                    ' Short range raises an error that the Catch hands to
                                    ' supTrataErro.
                                    If locMatrizEmpresa(locContador).campo3 = Trim(Str6(CShort(Value))) And locContador <> Row Then
                                        supSMsgBox("Verba já informada na Empresa = " & locMatrizEmpresa(locContador).campo1 & ".", 48)
                                        Cancel = True
                                        GoTo final
                                    End If
                                Next

                                ' Unlike the check above, this one includes the row being edited,
                                ' so a verba may not equal even its own row's discount verba.
                                For locContador = 1 To UBound6(locMatrizEmpresa, 1)
                                    If locMatrizEmpresa(locContador).campo5 = Trim(Str6(CShort(Value))) Then
                                        supSMsgBox("Verba já informada coluna Verba Desconto Funcionário.", 48)
                                        Cancel = True
                                        GoTo final
                                    End If
                                Next

                                ' Custom verbas are refused in either column.
                                If funVerbaPersonalizada("V", Value, "B") Then
                                    supSMsgBox("Não pode ser uma Verba personalizada.", 48)
                                    Cancel = True
                                Else
                                    locMatrizEmpresa(Row).campo3 = Value
                                    locMatrizEmpresa(Row).campo4 = Procuraverba(Value, "A")
                                End If

                            End If

                        End If
                    Else
                        ' Blank entry clears the verba and its description; the discount verba on
                        ' the row is left as it was.
                        locMatrizEmpresa(Row).campo3 = Value
                        locMatrizEmpresa(Row).campo4 = ""
                    End If

                Case 5
                    If Val(Value) > 0 Then
                        ' Each check only sets Cancel and carries on, so one entry can show
                        ' several messages before campo5 is assigned below.
                        If Val(locMatrizEmpresa(Row).campo3) = 0 Then
                            supSMsgBox("Verba Desconto para ser cadastrada deve existir uma verba cadastrada no campo Verba!", 48)
                            Cancel = True
                        End If
                        If Procuraverba(Value, "D") = "" Then
                            supSMsgBox("Verba não cadastrada.", 48)
                            Cancel = True
                        End If
                        locMatrizEmpresa(Row).campo6 = Procuraverba(Value, "A")
                        glbSQL = Procuraverba(Value, "C")
                        If glbSQL <> "D" Then
                            supSMsgBox("Verba deve ser Desconto.", 48)
                            Cancel = True
                        End If
                        For locContador = 1 To UBound6(locMatrizEmpresa, 1)
                            If locMatrizEmpresa(locContador).campo5 = Trim(Str6(CShort(Value))) And locContador <> Row Then
                                supSMsgBox("Verba já informada na Empresa = " & locMatrizEmpresa(locContador).campo1 & ".", 48)
                                Cancel = True
                            End If
                        Next

                        For locContador = 1 To UBound6(locMatrizEmpresa, 1)
                            If locMatrizEmpresa(locContador).campo3 = Trim(Str6(CShort(Value))) Then
                                supSMsgBox("Verba já informada na coluna Verba.", 48)
                                Cancel = True
                            End If
                        Next

                        If funVerbaPersonalizada("V", Value, "B") Then
                            supSMsgBox("Não pode ser uma Verba personalizada.", 48)
                            Cancel = True
                        End If

                        ' campo5 takes the typed text even when a check above set Cancel.
                        locMatrizEmpresa(Row).campo5 = Value

                    Else
                        ' Zero or blank clears both the discount code and its description.
                        locMatrizEmpresa(Row).campo5 = ""
                        locMatrizEmpresa(Row).campo6 = ""
                    End If

            End Select

' Reached normally and from the early exits in column 3, so the grid always redraws from the
' array.
final:
            trgEmpresa.Refresh(0)

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' The form is handed to SUControlador, which supplies Form and the control references used
    ''' throughout.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)

    End Sub


#Region "Controles Visuais"
    ' -------------------------------------------------------------------------------------
    '	ATENÇÃO: O CÓDIGO NESTA REGIÃO ESTÁ SENDO MANTIDO PELO DESIGNER DE CLASSES.
    '	NÃO O MODIFIQUE USANDO O EDITOR DE CÓDIGO (MODIFIQUE-O USANDO O DESIGNER, SE POSSÍVEL),
    '	PODEM OCORRER PERDA DE MODIFICAÇÕES E QUEBRA DE ASSOCIAÇÕES COM O DESIGNER
    ' -------------------------------------------------------------------------------------
    Public WithEvents trgEmpresa As SUControls.ISUGrid
    ''' <summary>
    ''' Holds the Grava button, which is disabled in read-only mode and after a save. The Exclui
    ''' button is hidden on the desktop.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Notice panel shown after a successful save on the desktop and hidden again by Limpa.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
#End Region
End Class
