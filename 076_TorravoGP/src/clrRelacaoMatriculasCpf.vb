' Lets the user enter a list of employee CPF numbers in a grid and print a report of the
' registrations tied to each one. Entries live in locMatrizCpf, which the grid reads through its
' Fetch handler, so every row change goes through IncluiNovaLinha or ExcluiLinhaMatricula to keep
' the array's upper bound equal to the grid's Rows count. Form_Load or sbbButtonBar_Limpa must
' size the array before any grid event uses it. Column 1 is filled either by typing, checked in
' CellValidate against the Pessoa and Funcionario tables, or by picking from a lookup dialog that
' is configured through shared glb globals. Printing first checks that any matching row exists,
' then queries each CPF in grid order and writes fixed-width lines.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUGRID
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN.MousePointerConstants

Public Class clrRelacaoMatriculasCpf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Line buffer for the report, filled by supMontaLinha; it is a field, so it keeps the last
    ''' printed line between calls to sbbButtonBar_Imprime.
    ''' </summary>
    Private locLinha As String = ""

    ''' <summary>
    ''' Slot 0 is never shown; grid row N reads element N, so UBound equals the grid's row count.
    ''' campo1 holds the CPF digits, campo2 cdPessoa and campo3 NmPessoa; campo4 feeds column 4 but
    ''' nothing here assigns it.
    ''' </summary>
    Private locMatrizCpf() As typQualquer
    'Matriz [N,1] - locmatrizCpf (N, 1)
    Private Sub ExcluiLinhaMatricula()
        Dim iLoop As Short
        ' RowIndex 0 means no current row, so nothing is removed.
        If trgmatriculaCpf.RowIndex > 0 Then
            ' Shifts every entry after the current row down by one, overwriting the deleted one.
            ' With 3 rows and row 2 deleted, element 3 is copied into 2 and the array then shrinks
            ' to bound 2.
            For iLoop = (trgmatriculaCpf.RowIndex + 1) To trgmatriculaCpf.Rows
                locMatrizCpf(iLoop - 1).campo1 = locMatrizCpf(iLoop).campo1
                locMatrizCpf(iLoop - 1).campo2 = locMatrizCpf(iLoop).campo2
                locMatrizCpf(iLoop - 1).campo3 = locMatrizCpf(iLoop).campo3
                locMatrizCpf(iLoop - 1).campo4 = locMatrizCpf(iLoop).campo4
            Next
            ReDim Preserve locMatrizCpf(UBound6(locMatrizCpf, 1) - 1)
            ' When the last row is deleted, a blank row is added back so the grid always has at
            ' least one editable line.
            If UBound6(locMatrizCpf, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgmatriculaCpf.Rows = UBound6(locMatrizCpf, 1)
                trgmatriculaCpf.Refresh(0)
            End If
        End If
    End Sub
    Public Sub Form_Load()
        Try
            Screen6.MousePointer = vbHourglass
            Call ajustaPropriedadesPadrao(Form)

            ' Bound 0 holds only the unused slot; IncluiNovaLinha then raises it to 1, giving one
            ' empty row.
            ReDim locMatrizCpf(0)
            Call IncluiNovaLinha()
            ' Enables the button in the CPF column, which raises trgmatriculaCpf_ButtonClick to
            ' open the lookup.
            trgmatriculaCpf.Column(1).HelpButton = True
            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM Form_Load
    End Sub
    Private Sub IncluiNovaLinha()
        ' The new element starts with default fields, so the new row shows blank until validated.
        ReDim Preserve locMatrizCpf(UBound6(locMatrizCpf, 1) + 1)
        ' Rows is set from the array bound rather than counted separately, so the two cannot drift
        ' apart.
        trgmatriculaCpf.Rows = UBound6(locMatrizCpf, 1)
        trgmatriculaCpf.Refresh(0)
    End Sub
    Public Sub trgMatriculaCpf_CellChange()
        Try
            Call supTGCellChange(trgmatriculaCpf)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM trgMatriculaCpf_CellChange
    End Sub
    Public Sub trgmatriculaCpf_Click()
        Try
            ' Keeps the cursor in the CPF column: column 3 always sends focus back to 1, and
            ' column 2 does so while the current row has no CPF yet.
            Select Case (trgmatriculaCpf.ColumnIndex)
                Case 2
                    If locMatrizCpf(trgmatriculaCpf.RowIndex).campo1 = "" Then
                        'Forçando um campo válido
                        trgmatriculaCpf.ColumnIndex = 1
                    End If
                Case 3
                    trgmatriculaCpf.ColumnIndex = 1
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM trgmatriculaCpf_Click
    End Sub
    Public Sub trgmatriculaCpf_ButtonClick()
        'Local para consulta da tabela de CPF
        Try
            ' The glb values below configure the shared dialog opened by supConsultaTabela: table,
            ' displayed fields, headers, column widths and which field is returned.
            glbNomeDatabase = ""
            'Determina a plataforma utilizada em supCreateRecordset
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Consulta CPF"
            glbNomeTabela = "Pessoa"
            glbCampo = "[NrCpf] [cdPessoa] [nmPessoa]"
            glbNomeColunas = "[CPF] [Cód. Pessoa] [Nome]"
            glbRetorno = "NrCpf"
            glbTamanhoColunas = "14 12 " & 60

            glbSQL = "Select Pessoa.cdPessoa cdPessoa, Pessoa.nrCpf, Pessoa.NmPessoa, Funcionario.cdMatricula, Funcionario.dtAdmissao, Funcionario.dtRescisao "
            glbSQL &= "from Pessoa, Funcionario"
            glbSQL &= " Where Pessoa.NrCpf > 0"
            glbSQL &= " And Pessoa.cdPessoa = Funcionario.cdPessoa"

            ' Unless terminated employees are allowed, only people with no termination date or one
            ' on or after the reference date are listed; the date is written as an mm/dd/yyyy
            ' literal between # signs.
            If Not glbHabiltaConsultaDemAtivos Then
                glbSQL &= " and (Funcionario.dtRescisao is null or Funcionario.dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
            End If
            glbSQL &= " Order By Pessoa.NmPessoa, Funcionario.dtAdmissao, Pessoa.cdPessoa"
            Call supConsultaTabela("", Nothing)
            Screen6.MousePointer = vbDefault

            ' An empty glbItemSelect means the dialog closed without a choice. Otherwise the
            ' chosen value is put into the grid, the TAB moves off the cell, and glbItemSelect is
            ' reset so a later call starts clean.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgmatriculaCpf)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM trgmatriculaCpf_ButtonClick
    End Sub
    Public Sub trgMatriculaCpf_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgmatriculaCpf.Fetch
        Try

            ' Values are trimmed before display; column 1 is masked, so an 11-digit value
            ' 12345678901 shows as 123.456.789-01.
            Select Case col
                Case 1
                    Value = Format6(Trim(locMatrizCpf(Row).campo1), "000\.000\.000\-00", 0, 0)
                Case 2
                    Value = Trim(locMatrizCpf(Row).campo2)
                Case 3
                    Value = Trim(locMatrizCpf(Row).campo3)
                Case 4
                    Value = Trim(locMatrizCpf(Row).campo4)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM trgMatriculaCpf_Fetch
    End Sub
    Public Sub trgMatriculaCpf_Enter()
        Try
            Call supTGGotFocus(trgmatriculaCpf)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM trgMatriculaCpf_Enter
    End Sub
    Public Sub trgMatriculaCpf_RowInsert(ByVal Row As Integer)
        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM trgMatriculaCpf_RowInsert
    End Sub
    Public Sub trgMatriculaCpf_RowDelete(ByVal Row As Integer)
        Try
            Call ExcluiLinhaMatricula()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM trgMatriculaCpf_RowDelete
    End Sub
    Public Sub trgMatriculaCpf_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgmatriculaCpf.CellValidate
        Try
            Dim iLoop As Short

            ' These globals are cleared on every validation, whichever column is being validated.
            glbCdMatricula = ""
            glbSqContrato = 0

            Select Case col

                Case 1

                    ' A blank CPF is accepted without any lookup and leaves the row's stored
                    ' fields unchanged.
                    If Trim(Value) <> "" Then
                        ' Like with *[!0-9]* matches any text containing at least one non-digit,
                        ' so only pure digit strings go on to be joined into the query below.
                        If Trim(Value) Like "*[!0-9]*" Then
                            supSMsgBox("Documento inválido.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        glbSQL = "Select Pessoa.cdPessoa, Pessoa.nmPessoa, Funcionario.cdMatricula, Funcionario.dtAdmissao, Funcionario.dtRescisao "
                        glbSQL &= "from Pessoa, Funcionario"
                        glbSQL &= " where NrCpf =" & Value
                        glbSQL &= " And Pessoa.cdPessoa = Funcionario.cdPessoa"

                        'Local para criação da consulta de acordo com a tabela (Nome)
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cteOpenDynaset, glbPlataforma) Then
                            supSMsgBox("Documento inválido.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' No Pessoa row joined to a Funcionario row exists for this CPF.
                        If (glbSnapShot.EOF) Then
                            supSMsgBox("Documento não Cadastrado.", vbExclamation)
                            Cancel = True
                            glbSnapShot.Close()
                            Exit Sub
                        End If

                        If Not glbHabiltaConsultaDemAtivos Then
                            ' Only the first returned row is tested; a date in dtRescisao there
                            ' rejects the CPF.
                            If IsDate6(glbSnapShot!dtRescisao.Value) Then
                                supSMsgBox("Funcionário demitido.", vbExclamation)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If
                        End If

                        ' Compares against every other row so the same CPF cannot appear twice;
                        ' re-validating the same row is allowed because its own index is skipped.
                        For iLoop = 1 To UBound6(locMatrizCpf, 1)
                            If (iLoop <> Row AndAlso locMatrizCpf(iLoop).campo1 = Value) Then
                                supSMsgBox("CPF já Informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next iLoop

                        ' The Value stored here is the same string that was checked and used in
                        ' the query; cdPessoa and NmPessoa come from the first returned row.
                        locMatrizCpf(Row).campo1 = Value
                        locMatrizCpf(Row).campo2 = glbSnapShot!cdPessoa.Value
                        locMatrizCpf(Row).campo3 = glbSnapShot!NmPessoa.Value
                        trgmatriculaCpf.Refresh(trgmatriculaCpf.RowIndex)

                        'Limpar o Snapshot
                        glbSnapShot.Close()
                    End If

            End Select

            trgmatriculaCpf.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub
    Public Sub sbbButtonBar_Imprime()
        Dim locLinhaCommand, locSql As String
        Dim snpRelat As VBLibrary.DAORecordset
        Try
            ' Row 1 is the first grid line; if its CPF is empty nothing is printed.
            If locMatrizCpf(1).campo1 = "" Then
                supSMsgBox("Nenhum Cpf Selecionado", vbExclamation)
                Exit Sub
            End If

            ' Joins every non-blank CPF with commas, for example two rows give 111, 222, for the
            ' IN clause of the existence check.
            locLinhaCommand = String.Join(", ", locMatrizCpf.Where(Function(x) x.campo1 <> "").Select(Function(x) x.campo1).ToList)

            Screen6.MousePointer = vbHourglass

            'Modelo alterado
            locSql = "SELECT 
                	Pessoa.cdPessoa
                	,Pessoa.NmPessoa
                	,Funcionario.cdMatricula
                	,Funcionario.dtAdmissao
                	,Funcionario.dtRescisao
                FROM Pessoa, Funcionario
                WHERE NrCpf IN (" & locLinhaCommand & ")
                	AND Pessoa.cdPessoa = Funcionario.cdPessoa"

            'Faz a query com a data de rescisão maior que a data de referencia do sistema
            If Not glbHabiltaConsultaDemAtivos Then
                locSql = locSql & "    AND (Funcionario.dtRescisao IS NULL OR Funcionario.dtRescisao >= '" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "')"
            End If
            'FIM Modelo alterado

            If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cteOpenDynaset, glbPlataforma, snpRelat) Then
                Exit Sub
            End If

            If snpRelat.EOF() Then
                supSMsgBox("Não existem dados para impressão", vbExclamation)
                Exit Sub
            End If

            ' Each header part sits between <@ and @>: company name, report title, reference month
            ' and year, and the column captions.
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & "Relação de matrículas por CPF" & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                              "<@" & "CPF               " & "Matrícula  " & "Nome                                                           " & "Data Admissão     " & "Data Rescisão" & "@>", Nothing) = False Then Exit Sub


            supImprimeLinha(String6(132, "-"), "")
            Call supImprimeLinha(locLinha, "")

            Call supTrataParametrosRelatorio("<SR>")
            locLinha = Space(90)

            Dim auxCPF As String
            ' Rows are printed in grid order, and the loop ends at the first row with a blank CPF.
            For iLoop As Integer = 1 To UBound6(locMatrizCpf, 1) Step 1

                auxCPF = ""

                If locMatrizCpf(iLoop).campo1 = "" Then Exit For

                locSql = "SELECT 
                        	Pessoa.cdPessoa
                        	,Pessoa.NmPessoa
                        	,Funcionario.cdMatricula
                        	,Funcionario.dtAdmissao
                        	,Funcionario.dtRescisao
                        FROM Pessoa, Funcionario
                        WHERE NrCpf = " & locMatrizCpf(iLoop).campo1 & "
                        	AND Pessoa.cdPessoa = Funcionario.cdPessoa"

                'Faz a query com a data de rescisão maior que a data de referencia do sistema
                If Not glbHabiltaConsultaDemAtivos Then
                    locSql = locSql & "    AND (Funcionario.dtRescisao IS NULL OR Funcionario.dtRescisao >= '" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "')"
                End If
                'FIM Modelo alterado

                locSql = locSql & " ORDER BY Pessoa.NmPessoa, Funcionario.dtAdmissao"

                ' snpWork is not declared in this class; each query replaces it and it is closed
                ' after its rows are printed.
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cteOpenDynaset, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                ' One line per registration. auxCPF starts blank for each CPF, so the formatted
                ' CPF is written only on that CPF's first line and later registrations leave
                ' column 1 empty.
                While (snpWork.EOF = False)
                    locLinha = Space(132)
                    If auxCPF <> locMatrizCpf(iLoop).campo1 Then
                        Call supMontaLinha(locLinha, Format6(locMatrizCpf(iLoop).campo1, "000\.000\.000\-00", 0, 0), 14, "D", 1)
                    End If


                    ' Fields go in at positions 1, 20, 30, 94 and 113 (30+64+11+8). The
                    ' registration mask puts a hyphen before the last digit, so 1234567 prints as
                    ' 123456-7.
                    Call supMontaLinha(locLinha, Format6(snpWork!cdMatricula.Value, "######-#", 0, 0), 8, "D", 20)
                    Call supMontaLinha(locLinha, snpWork!NmPessoa.Value, 65, "E", 30)
                    Call supMontaLinha(locLinha, Format6(snpWork!dtAdmissao.Value, "dd/mm/yyyy", 0, 0), 10, "E", 30 + 64)
                    Call supMontaLinha(locLinha, Format6(snpWork!dtRescisao.Value, "dd/mm/yyyy", 0, 0), 10, "E", 30 + 64 + 11 + 8)
                    supImprimeLinha(locLinha, "")
                    auxCPF = locMatrizCpf(iLoop).campo1
                    snpWork.MoveNext()
                End While

                snpWork.Close()
            Next

            Call supFinalizaRelatorio(Nothing)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on the early Exit Sub paths too, so the hourglass set above is always cleared.
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
    Public Sub sbbButtonBar_Limpa()
        Try
            ' Returns to the same state as Form_Load: slot 0 only, then one blank row.
            ReDim locMatrizCpf(0)
            trgmatriculaCpf.Clear()
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        'FIM sbbButtonBar_Limpa
    End Sub
#Region " Windows Form Designer generated code "
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgmatriculaCpf As SUControls.ISUGrid
#End Region

End Class
