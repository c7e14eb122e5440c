' Maintains the mapping between payroll verbas and HomologNet fields in two tabs. Tab 0 holds a
' provento field (mskcdTopico) with its percentage and the proventos grid. Tab 1 holds a desconto
' field (mskcdDesconto) with the descontos grid. Each grid is virtual: Fetch reads cells from the
' arrays locTabelaCampo and LocTadelaDescontos, which are rebuilt from DeParaVerbasHomologanet
' when a field code is confirmed on Leave or picked in a lookup. CellValidate checks each typed
' verba against Verba, against other fields and against the same grid before storing it, and Grava
' replaces all stored rows of both fields inside one transaction. Every query and lookup passes
' through shared globals such as glbSQL and glbItemSelect, so each caller sets them right before
' calling supCreateRecordset or supConsultaTabela.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN.MousePointerConstants

Public Class clrDeParaVerbasHomologNet
    Inherits SULibrary.SUControlador

    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set to -1 by LeituraTopico and LeituraTopicoDesconto when the VerbasHomologanet row of the
    ''' chosen field is found.
    ''' </summary>
    Private locTopicoExiste As Short
    Private locAnoBase As Short
    Private locTopicoAnt As Short
    ''' <summary>
    ''' Class-level index used by the For loops in excluilinha and excluilinhaDescontos, which
    ''' declare no local of their own; the lookup and validation handlers shadow it with locals.
    ''' </summary>
    Private x As Short
    Private loccopia As Short
    Private snpTopico As VBLibrary.DAORecordset
    Private snpTopicoVerba As VBLibrary.DAORecordset
    Private locTabItens() As String
    ''' <summary>
    ''' Rows of the proventos grid, indexed from 1 to match grid rows, with element 0 left unused.
    ''' campo1 holds the verba code, campo2 its description from Verba and campo3 the operation sign
    ''' stored in operacaoVerba.
    ''' </summary>
    Private locTabelaCampo() As typQualquer
    ''' <summary>
    ''' Same layout for the descontos grid, but only campo1 and campo2 are used; no operation sign
    ''' is kept for descontos.
    ''' </summary>
    Private LocTadelaDescontos() As typQualquer
    Private locString As String = ""
    ''' <summary>
    ''' Set True in Form_Load and cleared in Form_Activate, so focus is forced to mskcdTopico only
    ''' on the first activation.
    ''' </summary>
    Private glfprimeiravez As Boolean
    ''' <summary>
    ''' True only while a CellValidate handler shows its message and switches tabs; SSTab1_Click
    ''' tests it so that forced switch does not move focus away from the rejected cell.
    ''' </summary>
    Private glfValidaGrid As Boolean
    ''' <summary>
    ''' Rebuilds LocTadelaDescontos from DeParaVerbasHomologanet for the code in mskcdDesconto and
    ''' looks up each verba's description in Verba, then sizes the grid to the array. If the first
    ''' query cannot be opened, the array stays at the single slot 0 and the grid is not touched.
    ''' </summary>
    Private Sub leitura_descontos()
        Try
            Dim snp As VBLibrary.DAORecordset
            Dim snp1 As VBLibrary.DAORecordset

            ' Reset to the unused slot 0 so the first appended row lands at index 1.
            ReDim LocTadelaDescontos(0)

            glbSQL = "Select * from DeParaVerbasHomologanet "
            glbSQL = glbSQL & " WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdDesconto.Text) & """"

            glbSQL = glbSQL & " order by CdVerbaHomologanet"

            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub

            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)

            Do While Not snp.EOF

                ' Grow by one and fill the new last slot; with three mapped verbas the array ends
                ' with upper bound 3 and grid rows 1 to 3.
                ReDim Preserve LocTadelaDescontos(UBound6(LocTadelaDescontos, 1) + 1)
                LocTadelaDescontos(UBound6(LocTadelaDescontos, 1)).campo1 = snp("cdverba").Value

                glbSQL = "SELECT * from verba where Cdverba = " & snp("cdverba").Value 'tabela de Descontos

                ' A missing or unreadable Verba row gives an empty description instead of stopping
                ' the load.
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp1) Then
                    LocTadelaDescontos(UBound6(LocTadelaDescontos, 1)).campo2 = ""
                Else
                    If Not snp1.EOF Then
                        snp1.MoveFirst()
                        LocTadelaDescontos(UBound6(LocTadelaDescontos, 1)).campo2 = snp1("dsVerba").Value
                    Else
                        LocTadelaDescontos(UBound6(LocTadelaDescontos, 1)).campo2 = ""
                    End If
                    snp1.Close()
                End If

                snp.MoveNext()
            Loop
            snp.Close()
            ' With no mappings the array becomes size 1, so the grid shows one blank row ready for
            ' input instead of none.
            If UBound6(LocTadelaDescontos, 1) = 0 Then
                ReDim LocTadelaDescontos(1)
            End If
            GrdDeParaDescontos.Rows = UBound6(LocTadelaDescontos, 1)
            ' The current row index is kept as text in the grid Tag before the grid moves to row
            ' 1.
            GrdDeParaDescontos.Tag = Trim(VBLibrary.VB6Methods.Str6(GrdDeParaDescontos.RowIndex))
            GrdDeParaDescontos.RowIndex = 1
            GrdDeParaDescontos.ColumnIndex = SULibrary.modSUGRID.supTGRetornaPrimeiraColunaEditavel(GrdDeParaDescontos)
            GrdDeParaDescontos.Refresh(0)
            SULibrary.modSUGRID.supTGPosicionaUltimaLinha(GrdDeParaDescontos)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the proventos array back to slot 0 and shows zero rows; used by Exclui and by Limpa
    ''' on tab 0.
    ''' </summary>
    Private Sub LimpaGrid()
        ReDim locTabelaCampo(0)
        GrdDeParaProventos.Rows = 0
    End Sub
    ''' <summary>
    ''' Same reset for the descontos array and grid.
    ''' </summary>
    Private Sub LimpaGridDescontos()
        ReDim LocTadelaDescontos(0)
        GrdDeParaDescontos.Rows = 0
    End Sub
    ''' <summary>
    ''' glfprimeiravez limits this focus move to the first activation after Form_Load.
    ''' </summary>
    Public Sub Form_Activate()

        Try

            If glfprimeiravez Then
                SULibrary.modSULIB.supVoltaCampo(mskcdTopico)
                glfprimeiravez = False
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Verba lookup for the descontos grid. The exclusion list for the query is built
    ''' from the codes in the grid and from the codes stored in DeParaVerbasHomologanet, and the
    ''' chosen code is placed into the current cell.
    ''' </summary>
    Public Sub GrdDeParaDescontos_ButtonClick()
        Dim snp As VBLibrary.DAORecordset
        Dim x As Object = Nothing
        Dim y As Object = Nothing
        Try
            ' y collects a comma-separated list of codes for the NOT IN clause; grid codes 10 and
            ' 20 first give "10,20," and then "10,20" after the trim below.
            y = ""
            ' With a single grid row, no grid codes are collected.
            If GrdDeParaDescontos.Rows > 1 Then 'Evita Erro de Subscrito quando n?o h? linhas na grid
                For x = 1 To UBound6(LocTadelaDescontos, 1)
                    If LocTadelaDescontos(x).campo1 <> "" Then
                        y = y & LocTadelaDescontos(x).campo1 & ","
                    End If
                Next x
                ' The Len6 check keeps Mid from receiving a negative length when no code was
                ' collected.
                If VBLibrary.VB6Methods.Len6(y) >= 1 Then y = Mid(y, 1, VBLibrary.VB6Methods.Len6(y) - 1)
            End If

            ' Reads the verbas mapped to every HomologNet field, not only the current one.
            glbSQL = "select CdVerba from DeParaVerbasHomologanet"

            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub

            If Not snp.EOF Then
                snp.MoveFirst()
                Do While Not snp.EOF
                    y = y & snp("cdverba").Value & ","
                    snp.MoveNext()
                Loop
                ' Reached only after at least one row was read, so there is a trailing comma to
                ' drop.
                y = Mid(y, 1, VBLibrary.VB6Methods.Len6(y) - 1)
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = vbHourglass
            ' The lookup is configured through shared globals: connection, title, column widths,
            ' displayed fields, header names and the field returned in glbItemSelect.
            glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba][tpCategoria]"
            glbNomeColunas = "[Código] [Descrição] [Categoria] "
            glbRetorno = "cdVerba"
            glbSQL = "SELECT * FROM Verba "
            glbSQL = glbSQL & " where TpCategoria = 'D' " 'somente descontos
            ' The NOT IN filter is added only for a non-empty list, because an empty IN list is
            ' not valid SQL.
            If y <> "" Then glbSQL = glbSQL & " and cdverba not in (" & y & ")"
            glbSQL = glbSQL & " ORDER BY cdVerba"

            supConsultaTabela("", Nothing)

            ' On a choice, supTGItemSelect puts glbItemSelect into the grid and TAB moves on.
            ' glbItemSelect is then reset so a later lookup does not reuse it.
            If glbItemSelect <> "" Then
                SULibrary.modSUGRID.supTGItemSelect(GrdDeParaDescontos)
                SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row deletion works only while the Exclui button is enabled. Form_Load disables that button,
    ''' and the load and validate routines set it from the permission checks.
    ''' </summary>
    Public Sub GrdDeParaDescontos_RowDelete(ByVal Row As Integer)
        Try
            If Not sbbButtonBar.Buttons.Item("Exclui").Enabled Then Exit Sub
            excluilinhaDescontos()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Virtual-grid callback: the grid asks for each cell and gets it from LocTadelaDescontos by
    ''' row. Column 1 is the verba code and column 2 its description.
    ''' </summary>
    Public Sub GrdDeParaDescontos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles GrdDeParaDescontos.Fetch
        'leitura dos campos do formul?rio LIMPO
        Try
            ' Nothing is supplied while the grid has no current row.
            If GrdDeParaDescontos.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = LocTadelaDescontos(Row).campo1
                Case 2
                    Value = LocTadelaDescontos(Row).campo2
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub GrdDeParaDescontos_Enter()
        Try
            SULibrary.modSUGRID.supTGGotFocus(GrdDeParaProventos)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Insertion goes through IncluiNovaLinhaDescontos, which grows the array only when the last
    ''' row already holds a code.
    ''' </summary>
    Public Sub GrdDeParaDescontos_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaDescontos()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supTGKeyDown interprets the key and returns a code. Each handled code maps to one action:
    ''' focus to txtDsDesconto, focus to the button bar, add a row, delete a row, or open the Verba
    ''' lookup. Any other return value does nothing here.
    ''' </summary>
    Public Sub GrdDeParaDescontos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case SULibrary.modSUGRID.supTGKeyDown(GrdDeParaDescontos, KeyCode, Shift)
                Case 800
                    SULibrary.modSULIB.supVoltaCampo(txtDsDesconto)
                Case 900
                    SULibrary.modSULIB.supVoltaCampo(sbbButtonBar)
                Case 1000
                    IncluiNovaLinhaDescontos()
                Case 1100
                    excluilinhaDescontos()
                Case 1200
                    GrdDeParaDescontos_ButtonClick()
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' In column 1 the key is upper-cased, and anything other than a digit (48-57), an uppercase
    ''' letter (65-90) or backspace (8) is dropped by setting KeyAscii to 0. For example 'a' becomes
    ''' 'A' and is kept, while '-' (45) is discarded.
    ''' </summary>
    Public Sub GrdDeParaDescontos_keyPress(ByRef KeyAscii As Short)
        Try
            If GrdDeParaDescontos.ColumnIndex = 1 Then
                KeyAscii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(KeyAscii)))
                If KeyAscii < 48 And KeyAscii <> 8 Or (KeyAscii > 57 And KeyAscii < 65) Or KeyAscii > 90 Then KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the shared field validation when focus leaves the grid; its result is not used here.
    ''' </summary>
    Public Sub GrdDeParaDescontos_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo(GrdDeParaDescontos)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Public Sub GrdDeParaDescontos_RowChange() Handles GrdDeParaDescontos.RowChange
        Try
            SULibrary.modSUGRID.supTGRowChange(GrdDeParaDescontos)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks a verba code typed in column 1 and, once it is accepted, stores it with its
    ''' description in LocTadelaDescontos. Setting Cancel keeps the grid on the cell. The checks run
    ''' in order: required, numeric, present in Verba, not mapped to another HomologNet field, and
    ''' not repeated in this grid.
    ''' </summary>
    Public Sub GrdDeParaDescontos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles GrdDeParaDescontos.CellValidate
        'Grava os Campos Alterados
        Dim snp As VBLibrary.DAORecordset
        Dim snp1 As VBLibrary.DAORecordset
        Dim j As Object = Nothing
        Try

            If Not SULibrary.modSULIB.supValidaCampo(GrdDeParaDescontos) Then Exit Sub

            Select Case col
                Case 1
                    ' An empty value or "0" counts as missing. glfValidaGrid is raised around the
                    ' tab switch, and focus is put back on the same row and column before the flag
                    ' drops.
                    If IsNull(Value) Or Value = "" Or Value = "0" Then
                        glfValidaGrid = True
                        SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        TrocaTab(SSTab1, 1)
                        GrdDeParaDescontos.RowIndex = Row
                        GrdDeParaDescontos.ColumnIndex = col
                        glfValidaGrid = False
                        Exit Sub
                    Else
                        ' A non-numeric value leaves without setting Cancel or storing anything.
                        ' The check is needed because Value is concatenated unquoted as a number
                        ' in the queries below.
                        If Not IsNumeric(Value) Then Exit Sub
                        glbSQL = " SELECT * FROM verba"
                        glbSQL = glbSQL & " WHERE CdVerba = " & Value
                        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp1) Then Exit Sub
                        ' A code not found in Verba is rejected with the same focus handling as
                        ' the empty case.
                        If snp1.EOF Then
                            SULibrary.modSULIB.supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
                            glfValidaGrid = True
                            Cancel = True
                            TrocaTab(SSTab1, 1)
                            GrdDeParaDescontos.RowIndex = Row
                            GrdDeParaDescontos.ColumnIndex = col
                            glfValidaGrid = False
                            snp1.Close()
                            Exit Sub
                        Else
                            snp1.Close()
                        End If

                        ' Reads the verbas mapped to every other HomologNet field; a match means
                        ' the verba is already taken, so the cell is rejected.
                        glbSQL = "select CdVerba from DeParaVerbasHomologanet where CdVerbaHomologanet <> """ & SULibrary.modSULIB.supDuplicaAspas(mskcdDesconto.Text) & """ ORDER BY cdVerba"
                        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp1) Then Exit Sub
                        'verificar se verba j? existe em outro campo
                        If Not snp1.EOF Then
                            snp1.MoveFirst()
                            Do While Not snp1.EOF
                                If Value = snp1("cdverba").Value Then
                                    SULibrary.modSULIB.supSMsgBox("Verba já informada em outro campo.", MsgBoxStyle.Exclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                                snp1.MoveNext()
                            Loop
                            snp1.Close()
                        End If

                        ' Checks for duplicates in this grid, skipping the row being edited so
                        ' that confirming the same code again does not reject itself. For example,
                        ' code 15 on row 3 is refused if row 1 already holds 15.
                        For j = 1 To UBound6(LocTadelaDescontos, 1)
                            If (j <> Row) Then
                                If LocTadelaDescontos(j).campo1 = Value Then
                                    SULibrary.modSULIB.supSMsgBox("Código já informado.", MsgBoxStyle.Information)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next j

                        ' The code is stored only after every check has passed.
                        LocTadelaDescontos(Row).campo1 = Value

                        'leitura da descri??o da verba
                        glbSQL = "select * from verba"
                        glbSQL = glbSQL & " WHERE cdverba = " & Value
                        ' A failed description lookup leaves campo2 empty instead of rejecting the
                        ' code.
                        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then

                            LocTadelaDescontos(Row).campo2 = ""
                        Else
                            If Not snp.EOF Then
                                snp.MoveFirst()
                                LocTadelaDescontos(Row).campo2 = snp("dsVerba").Value
                            Else
                                LocTadelaDescontos(Row).campo2 = ""
                            End If
                            snp.Close()
                        End If

                        ' Save and delete are enabled from the form's permissions now that the
                        ' grid holds a valid entry.
                        sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao((Me.Form), False, False)
                        sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao((Me.Form), False, False)
                    End If
            End Select
            ' The grid is redrawn so Fetch supplies the new description.
            GrdDeParaDescontos.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same filter as the descontos grid: only digits, uppercase letters and backspace pass in
    ''' column 1.
    ''' </summary>
    Public Sub GrdDeParaProventos_keyPress(ByRef KeyAscii As Short)
        Try
            If GrdDeParaProventos.ColumnIndex = 1 Then
                KeyAscii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(KeyAscii)))
                If KeyAscii < 48 And KeyAscii <> 8 Or (KeyAscii > 57 And KeyAscii < 65) Or KeyAscii > 90 Then KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the HomologNet fields with InVerbaProvento = 0, the desconto side. A choice fills
    ''' mskcdDesconto and loads its description and grid; cancelling returns focus to the field.
    ''' DoEvents6 runs first so pending window messages are handled before the hourglass appears.
    ''' </summary>
    Public Sub mskcdDesconto_ButtonClick()
        'Ativa uma consulta
        Try
            VBLibrary.VB6Methods.DoEvents6()
            VBLibrary.VB6Methods.Screen6.MousePointer = vbHourglass
            glbTituloConsulta = "Campo de Desconto do HomologNet "
            glbNomeTabela = "VerbasHomologanet"
            glbCampo = "[CdVerbaHomologanet][DscVerbaHomologanet]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Campo] [Descrição]"
            glbRetorno = "CdVerbaHomologanet"
            glbSQL = "SELECT CdVerbaHomologanet, DscVerbaHomologanet FROM VerbasHomologanet"
            glbSQL = glbSQL & " WHERE InVerbaProvento = 0"
            glbSQL = glbSQL & " ORDER BY CdVerbaHomologanet"
            glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            ' Abre uma consulta da tabela de Campos Homolognet.
            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdDesconto.Text = glbItemSelect
                LeituraTopicoDesconto()
                leitura_descontos() 'chamada da leitura da grid
                SendKeys("{TAB}", False)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdDesconto)
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault

            ' When the grid still has zero rows, IncluiNovaLinhaDescontos sizes it from the
            ' array's current upper bound.
            If GrdDeParaDescontos.Rows = 0 Then
                IncluiNovaLinhaDescontos()
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Focusing the desconto code field switches to tab 1.
    ''' </summary>
    Public Sub mskcdDesconto_Enter()
        Try
            TrocaTab(Me.SSTab1, 1)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same character filter as the grids, except that the period (46) is also accepted, so input
    ''' such as 12.A passes.
    ''' </summary>
    Public Sub mskcdDesconto_KeyPress(ByRef KeyAscii As Short)
        Try

            KeyAscii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(KeyAscii)))

            If KeyAscii < 48 And KeyAscii <> 8 And KeyAscii <> 46 Or (KeyAscii > 57 And KeyAscii < 65 And KeyAscii <> 46) Or KeyAscii > 90 And KeyAscii <> 46 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Confirms the typed desconto field. It is skipped when focus went to the button bar or the
    ''' text is empty. The code must exist in VerbasHomologanet with InVerbaProvento = 0; otherwise
    ''' a message is shown and focus returns to the field.
    ''' </summary>
    Public Sub mskcdDesconto_Leave()
        Try
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If mskcdDesconto.Text = "" Then Exit Sub

            glbSQL = "Select * from VerbasHomologanet "
            glbSQL = glbSQL & " WHERE InVerbaProvento = 0 and CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdDesconto.Text) & """"
            'Campo HomologNet n?o cadastrado.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then Exit Sub

            ' A RecordCount of 0 means no matching desconto-side field.
            If snpWork.RecordCount = 0 Then
                SULibrary.modSULIB.supSMsgBox("Campo não cadastrado.", MsgBoxStyle.Exclamation)
                SULibrary.modSULIB.supVoltaCampo(mskcdDesconto)
                Exit Sub
            End If

            snpWork.Close()

            ' The description is loaded before the grid.
            LeituraTopicoDesconto()

            leitura_descontos() 'chamada da leitura da grid

            ' Locking the code keeps the grid tied to the field it was loaded for;
            ' sbbButtonBar_Limpa enables it again.
            mskcdDesconto.Enabled = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Provento-side counterpart of mskcdDesconto_ButtonClick. The lookup lists fields with
    ''' InVerbaProvento &lt;&gt; 0, and a choice loads the description, percentage and proventos
    ''' grid through LeituraTopico and Leitura.
    ''' </summary>
    Public Sub mskcdTopico_ButtonClick()
        'Ativa uma consulta
        Try
            VBLibrary.VB6Methods.DoEvents6()
            VBLibrary.VB6Methods.Screen6.MousePointer = vbHourglass
            glbTituloConsulta = "Campo de Provento do HomologNet "
            glbNomeTabela = "VerbasHomologanet"
            glbCampo = "[CdVerbaHomologanet][DscVerbaHomologanet]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Campo] [Descrição]"
            glbRetorno = "CdVerbaHomologanet"
            glbSQL = "SELECT CdVerbaHomologanet, DscVerbaHomologanet FROM VerbasHomologanet"
            glbSQL = glbSQL & " WHERE InVerbaProvento <> 0"
            glbSQL = glbSQL & " ORDER BY CdVerbaHomologanet"
            glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            ' Abre uma consulta da tabela de Campos Homolognet.
            SULibrary.modSULIB.supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdTopico.Text = glbItemSelect
                LeituraTopico()
                Leitura()
                SendKeys("{TAB}", False)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdTopico)
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault

            If GrdDeParaProventos.Rows = 0 Then
                IncluiNovaLinha()
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Focusing the provento code field switches to tab 0.
    ''' </summary>
    Public Sub mskcdTopico_Enter()
        Try
            TrocaTab(Me.SSTab1, 0)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same character filter as mskcdDesconto_KeyPress, period included.
    ''' </summary>
    Public Sub mskcdTopico_KeyPress(ByRef KeyAscii As Short)
        Try

            KeyAscii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(KeyAscii)))

            If KeyAscii < 48 And KeyAscii <> 8 And KeyAscii <> 46 Or (KeyAscii > 57 And KeyAscii < 65 And KeyAscii <> 46) Or KeyAscii > 90 And KeyAscii <> 46 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' An empty percentage is set to "0" so the field is not left blank when focus leaves it.
    ''' </summary>
    Public Sub mskPercentual_Leave()
        Try
            If mskPercentual.Text = "" Then mskPercentual.Text = "0"
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation and an authorization check, deletes every DeParaVerbasHomologanet row of
    ''' the field shown on the active tab inside a transaction. On success the form and both arrays
    ''' are cleared, both grids are reloaded through Leitura and leitura_descontos, and both buttons
    ''' are disabled.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim prompt As String = "Confirma a exclusão de todas as verbas subordinadas a este Campo HomologNet?"
        If SULibrary.modSULIB.supFMsgBox(prompt, MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
            ' Error handling starts only after the user answers Yes; on No the method falls
            ' straight through to Sai_Exclui.
            On Error GoTo Err_Exclui
            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            SULibrary.modSUSQL.supBeginTrans()

            ' Tab 0 deletes the mappings of mskcdTopico and tab 1 those of mskcdDesconto. A failed
            ' DELETE rolls back and jumps to Sai_Exclui.
            If Me.SSTab1.Tab = 0 Then
                glbSQL = "DELETE FROM DeParaVerbasHomologanet WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdTopico.Text) & """"
                ' Verifica o resultado da manipula??o.
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then SULibrary.modSUSQL.supRollback() : GoTo Sai_Exclui
            Else
                glbSQL = "DELETE FROM DeParaVerbasHomologanet WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdDesconto.Text) & """"
                ' Verifica o resultado da manipula??o.
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then SULibrary.modSUSQL.supRollback() : GoTo Sai_Exclui
            End If
            SULibrary.modSUSQL.supCommitTrans()
            SULibrary.modSULIB.supLimpaForm(Me.Form)
            'Limpar o Grid 
            LimpaGrid()
            LimpaGridDescontos()
            Leitura()

            leitura_descontos() 'chamada da leitura da grid

            ' Both buttons stay off until another field is loaded or a cell is validated.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
        End If

Sai_Exclui:
        VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
        Exit Sub
' supVerificaErro decides the recovery: result 1 retries the failing statement with Resume, result
' 2 clears the form, and any other result just leaves.
Err_Exclui:
        VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
        Select Case SULibrary.modSULIB.supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select

    End Sub
    ''' <summary>
    ''' Saves both tabs in one transaction. It updates nrPercentual of the provento field, then for
    ''' each field deletes the existing DeParaVerbasHomologanet rows and inserts one row per grid
    ''' line with a non-zero code. Lines whose code is empty or 0 give Val 0 and are skipped, so
    ''' blank rows added for editing are not stored.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim PercentualNumero As Double
        Dim x As Short
        VBLibrary.VB6Methods.Screen6.MousePointer = vbHourglass

        On Error GoTo Err_Grava
        If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault : Exit Sub

        ' A blank percentage is saved as 0; any other text is converted implicitly under Option
        ' Strict Off.
        If Trim(mskPercentual.Text) = "" Then
            PercentualNumero = 0
        Else
            PercentualNumero = mskPercentual.Text
        End If

        SULibrary.modSUSQL.supBeginTrans()
        ' The percentage goes into the SQL text as a bare number.
        glbSQL = "UPDATE VerbasHomologanet SET  nrPercentual = " & PercentualNumero
        glbSQL = glbSQL & " WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdTopico.Text) & """"
        ' Insere no Banco de Dados - VerbasHomologanet
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then GoTo Err_Grava

        ' If the first proventos row holds a code but no provento field is set, the user is sent
        ' back to mskcdTopico on tab 0 and nothing further runs.
        If UBound6(locTabelaCampo, 1) > 0 Then
            If Val(locTabelaCampo(1).campo1) <> 0 Then
                If (mskcdTopico.Text = "" Or IsNull(mskcdTopico.Text)) Then
                    SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                    TrocaTab(Me.SSTab1, 0)
                    SULibrary.modSULIB.supVoltaCampo(mskcdTopico)
                    VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
                    Exit Sub
                End If
            End If
        End If


        ' Replace strategy: all mappings of the field are deleted and the grid rows are inserted
        ' again, so rows removed from the grid also disappear from the table.
        glbSQL = "DELETE from DeParaVerbasHomologanet"
        glbSQL = glbSQL & " WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdTopico.Text) & """"
        ' Exclui do Banco de Dados - DeParaVerbasHomologanet
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then GoTo Err_Grava

        For x = 1 To UBound6(locTabelaCampo, 1)
            If Val(locTabelaCampo(x).campo1) <> 0 Then
                glbSQL = "INSERT into DeParaVerbasHomologanet (CdVerbaHomologanet,CdVerba,operacaoVerba) "
                glbSQL = glbSQL & "Values ("
                glbSQL = glbSQL & """" & SULibrary.modSULIB.supDuplicaAspas(mskcdTopico.Text) & ""","
                glbSQL = glbSQL & locTabelaCampo(x).campo1 & ","
                ' An empty sign is written as '+' in operacaoVerba; any other campo3 value is
                ' written quoted. Leitura likewise reads a null operacaoVerba as "+".
                If locTabelaCampo(x).campo3 = "" Then
                    glbSQL = glbSQL & ("'+'")
                Else
                    glbSQL = glbSQL & ("""" & SULibrary.modSULIB.supDuplicaAspas(locTabelaCampo(x).campo3) & """")
                End If
                glbSQL = glbSQL & ")"
                ' Insere no Banco de Dados - DeParaVerbasHomologanet
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then GoTo Err_Grava
            End If
        Next

        ' The authorization check is repeated before the descontos part.
        VBLibrary.VB6Methods.Screen6.MousePointer = vbHourglass
        On Error GoTo Err_Grava
        If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault : Exit Sub

        ' Same required-field check for the desconto side, sending the user to mskcdDesconto on
        ' tab 1.
        If UBound6(LocTadelaDescontos, 1) > 0 Then
            If Val(LocTadelaDescontos(1).campo1) <> 0 Then
                If (mskcdDesconto.Text = "" Or IsNull(mskcdDesconto.Text)) Then
                    SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                    TrocaTab(Me.SSTab1, 1)
                    SULibrary.modSULIB.supVoltaCampo(mskcdDesconto)
                    VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
                    Exit Sub
                End If
            End If
        End If

        ' The desconto field's mappings are replaced the same way as the provento ones.
        glbSQL = "DELETE from DeParaVerbasHomologanet"
        glbSQL = glbSQL & " WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdDesconto.Text) & """"
        ' Exclui do Banco de Dados - DeParaVerbasHomologanet
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then GoTo Err_Grava

        For x = 1 To UBound6(LocTadelaDescontos, 1)
            If Val(LocTadelaDescontos(x).campo1) <> 0 Then
                ' Descontos rows insert only CdVerbaHomologanet and CdVerba; operacaoVerba is not
                ' given.
                glbSQL = "INSERT into DeParaVerbasHomologanet (CdVerbaHomologanet,CdVerba) "
                glbSQL = glbSQL & "Values ("
                glbSQL = glbSQL & """" & SULibrary.modSULIB.supDuplicaAspas(mskcdDesconto.Text) & ""","

                glbSQL = glbSQL & LocTadelaDescontos(x).campo1 & ")"
                ' Insere no Banco de Dados - DeParaVerbasHomologanet
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then GoTo Err_Grava
            End If
        Next

        ' The commit happens only after both delete and insert passes. The form is then cleared
        ' and both buttons disabled until new data is loaded.
        SULibrary.modSUSQL.supCommitTrans()
        SULibrary.modSULIB.supLimpaForm(Me.Form)
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False


        VBLibrary.VB6Methods.DoEvents6()

        ' Each grid whose current row is past row 1 steps back one row.
        If GrdDeParaProventos.RowIndex > 1 Then
            GrdDeParaProventos.RowIndex -= 1
        End If

        If GrdDeParaDescontos.RowIndex > 1 Then
            GrdDeParaDescontos.RowIndex -= 1
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
        Exit Sub
' Same recovery rule as Err_Exclui: result 1 retries with Resume, result 2 restores the normal
' pointer.
Err_Grava:
        Select Case SULibrary.modSULIB.supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Clears only the active tab. Tab 0 resets the provento code, description, grid and percentage
    ''' (to "0") and re-enables mskcdTopico; tab 1 does the same for the desconto side. Column 3 of
    ''' the proventos grid is hidden in both cases, because only code "50" shows it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = vbHourglass

            If Me.SSTab1.Tab = 0 Then
                mskcdTopico.Enabled = True
                txtDsTopico.Clear()
                mskPercentual.Text = "0"
                mskcdTopico.Clear()
                LimpaGrid()
                SULibrary.modSULIB.supVoltaCampo(mskcdTopico)
            Else
                mskcdDesconto.Enabled = True
                mskcdDesconto.Clear()
                txtDsDesconto.Clear()
                LimpaGridDescontos()
                SULibrary.modSULIB.supVoltaCampo(mskcdDesconto)
            End If

            GrdDeParaProventos.ColumnVisible(3) = False
            VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current proventos row by shifting each later element down one slot and shrinking
    ''' the array. For example, with rows 1 to 4 and row 2 current, rows 3 and 4 move to 2 and 3 and
    ''' the upper bound drops to 3. When that leaves nothing, or no row is current, the array is
    ''' kept at size 1 so one blank row remains.
    ''' </summary>
    Private Sub excluilinha()
        If GrdDeParaProventos.RowIndex > 0 Then
            For x = GrdDeParaProventos.RowIndex + 1 To GrdDeParaProventos.Rows
                locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
                locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
                locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
            Next x
            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)
            If UBound6(locTabelaCampo, 1) = 0 Then
                ReDim Preserve locTabelaCampo(1)
            End If
        Else
            ReDim Preserve locTabelaCampo(1)
        End If
        GrdDeParaProventos.Rows = UBound6(locTabelaCampo, 1)
        GrdDeParaProventos.Refresh(0)
    End Sub
    ''' <summary>
    ''' Same shifting delete for LocTadelaDescontos, moving only campo1 and campo2.
    ''' </summary>
    Private Sub excluilinhaDescontos()
        If GrdDeParaDescontos.RowIndex > 0 Then
            For x = GrdDeParaDescontos.RowIndex + 1 To GrdDeParaDescontos.Rows
                LocTadelaDescontos(x - 1).campo1 = LocTadelaDescontos(x).campo1
                LocTadelaDescontos(x - 1).campo2 = LocTadelaDescontos(x).campo2
            Next x
            ReDim Preserve LocTadelaDescontos(UBound6(LocTadelaDescontos, 1) - 1)
            If UBound6(LocTadelaDescontos, 1) = 0 Then
                ReDim Preserve LocTadelaDescontos(1)
            End If
        Else
            ReDim Preserve LocTadelaDescontos(1)
        End If
        GrdDeParaDescontos.Rows = UBound6(LocTadelaDescontos, 1)
        GrdDeParaDescontos.Refresh(0)
    End Sub
    ''' <summary>
    ''' Sets the starting state: empty arrays and grids, help buttons on column 2 of both grids, tab
    ''' 0 selected, and glfprimeiravez set so Form_Activate focuses mskcdTopico once. Save and
    ''' delete are first set from permissions and then turned off outright, so they stay off until
    ''' data is loaded.
    ''' </summary>
    Public Sub Form_Load()
        Try

            modGPLIB.ajustaPropriedadesPadrao(Me.Form)
            ReDim locTabelaCampo(0)
            ReDim LocTadelaDescontos(0)
            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)
            locPrimeiraVez = -1
            GrdDeParaProventos.Column(2).HelpButton = True
            GrdDeParaDescontos.Column(2).HelpButton = True
            VBLibrary.VB6Methods.DoEvents6()
            VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            TrocaTab(Me.SSTab1, 0)
            glfprimeiravez = True
            GrdDeParaDescontos.Rows = 0
            GrdDeParaProventos.Rows = 0
            glfValidaGrid = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a slot only when the array is non-empty and its last row already has a non-zero code,
    ''' so repeated inserts do not pile up blank rows. With rows 1 and 2 filled it grows to 3, but
    ''' with row 2 still blank it stays at 2. The grid row count follows the array upper bound
    ''' either way.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        If UBound6(locTabelaCampo, 1) > 0 And Val(locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1) <> 0 Then
            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
        End If

        GrdDeParaProventos.Rows = UBound6(locTabelaCampo, 1)
        GrdDeParaProventos.Refresh(0)
    End Sub


    ''' <summary>
    ''' Same growth rule for the descontos grid.
    ''' </summary>
    Private Sub IncluiNovaLinhaDescontos()

        If UBound6(LocTadelaDescontos, 1) > 0 And Val(LocTadelaDescontos(UBound6(LocTadelaDescontos, 1)).campo1) <> 0 Then
            ReDim Preserve LocTadelaDescontos(UBound6(LocTadelaDescontos, 1) + 1)
        End If

        GrdDeParaDescontos.Rows = UBound6(LocTadelaDescontos, 1)
        GrdDeParaDescontos.Refresh(0)
    End Sub


    ''' <summary>
    ''' Loads the provento field's description and its nrPercentual, formatted with two decimals
    ''' (12.5 shows as 12.50). Null values show as a single space. If the query cannot be opened,
    ''' the cleared fields stay empty and the pointer is reset.
    ''' </summary>
    Private Sub LeituraTopico()
        Dim snp As VBLibrary.DAORecordset

        ' Limpa os campos
        txtDsTopico.Clear()
        mskPercentual.Clear()

        ' Leitura de Verbas Homolognet
        glbSQL = "SELECT * FROM VerbasHomologanet"
        glbSQL = glbSQL & " WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdTopico.Text) & """"
        ' Verifica o resultado
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault : Exit Sub ' Registro n?o existe.

        If Not snp.EOF Then
            locTopicoExiste = -1
            txtDsTopico.Text = If(IsNull(snp("DscVerbaHomologanet").Value), " ", snp("DscVerbaHomologanet").Value)
            mskPercentual.Text = If(IsNull(snp("nrPercentual").Value), " ", VBLibrary.VB6Methods.Format6(snp("nrPercentual").Value, "##0.00", 0, 0))
        End If

        snp.Close()

    End Sub

    ''' <summary>
    ''' Loads only the desconto field's description, because descontos carry no percentage.
    ''' </summary>
    Private Sub LeituraTopicoDesconto()
        Dim snp As VBLibrary.DAORecordset

        ' Leitura de Verbas Homolognet
        glbSQL = "SELECT * FROM VerbasHomologanet"
        glbSQL = glbSQL & " WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdDesconto.Text) & """"
        ' Verifica o resultado
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault : Exit Sub ' Registro n?o existe.

        If Not snp.EOF Then
            locTopicoExiste = -1
            txtDsDesconto.Text = If(IsNull(snp("DscVerbaHomologanet").Value), " ", snp("DscVerbaHomologanet").Value)
        End If

        snp.Close()

    End Sub
    ''' <summary>
    ''' Proventos counterpart of leitura_descontos that also reads operacaoVerba into campo3, using
    ''' "+" when it is null.
    ''' </summary>
    Private Sub Leitura()
        Dim snp As VBLibrary.DAORecordset
        Dim snp1 As VBLibrary.DAORecordset
        ReDim locTabelaCampo(0)

        glbSQL = "Select * from DeParaVerbasHomologanet "
        glbSQL = glbSQL & " WHERE CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdTopico.Text) & """"

        glbSQL = glbSQL & " order by CdVerbaHomologanet"

        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub

        sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)

        Do While Not snp.EOF

            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1 = snp("cdverba").Value

            glbSQL = "SELECT * from verba where Cdverba = " & snp("cdverba").Value

            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp1) Then
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = ""
            Else
                If Not snp1.EOF Then
                    snp1.MoveFirst()
                    locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = snp1("dsVerba").Value
                Else
                    locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = ""
                End If
                snp1.Close()
            End If

            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3 = If(IsNull(snp("operacaoVerba").Value), "+", snp("operacaoVerba").Value)
            snp.MoveNext()
        Loop
        snp.Close()
        If UBound6(locTabelaCampo, 1) = 0 Then
            ReDim locTabelaCampo(1)
        End If
        GrdDeParaProventos.Rows = UBound6(locTabelaCampo, 1)
        GrdDeParaProventos.Tag = Trim(VBLibrary.VB6Methods.Str6(GrdDeParaProventos.RowIndex))
        GrdDeParaProventos.RowIndex = 1
        GrdDeParaProventos.ColumnIndex = SULibrary.modSUGRID.supTGRetornaPrimeiraColunaEditavel(GrdDeParaProventos)
        GrdDeParaProventos.Refresh(0)
        SULibrary.modSUGRID.supTGPosicionaUltimaLinha(GrdDeParaProventos)
    End Sub
    ''' <summary>
    ''' Confirms the provento field code. It is skipped when validation fails, when focus went to
    ''' the button bar or the tab control, or when tab 1 is active, and an empty code stops at
    ''' supCampoPreenchido. The code must exist with InVerbaProvento &lt;&gt; 0 before the
    ''' description and grid are loaded and the field is locked.
    ''' </summary>
    Public Sub mskcdTopico_Leave()
        Dim snp As VBLibrary.DAORecordset
        Try
            If Not SULibrary.modSULIB.supValidaCampo(mskcdTopico) Then Exit Sub
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
            If Form.ActiveControl6 Is Me.SSTab1 Or SSTab1.Tab = 1 Then Exit Sub
            If mskcdTopico.Text = "" And txtDsTopico.Text <> "" Then
                If Not SULibrary.modSULIB.supCampoPreenchido(mskcdTopico) Then
                    Exit Sub
                End If
            End If

            If Not SULibrary.modSULIB.supCampoPreenchido(mskcdTopico) Then Exit Sub

            glbSQL = "Select * from VerbasHomologanet "
            glbSQL = glbSQL & " WHERE InVerbaProvento <> 0 and CdVerbaHomologanet = """ & SULibrary.modSULIB.supDuplicaAspas(mskcdTopico.Text) & """"
            'Campo HomologNet n?o cadastrado.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub

            ' A RecordCount of 0 means no matching provento-side field.
            If snp.RecordCount = 0 Then
                SULibrary.modSULIB.supSMsgBox("Campo não cadastrado.", MsgBoxStyle.Exclamation)
                SULibrary.modSULIB.supVoltaCampo(mskcdTopico)
                Exit Sub
            End If

            snp.Close()

            LeituraTopico()

            Leitura()
            mskcdTopico.Enabled = False
            ' Only field code "50" shows column 3, the operation sign, and makes it editable; for
            ' every other code the column is hidden and read-only.
            If mskcdTopico.Text = "50" Then
                GrdDeParaProventos.ColumnVisible(3) = True
                GrdDeParaProventos.Column(3).Editable = True
            Else
                GrdDeParaProventos.ColumnVisible(3) = False
                GrdDeParaProventos.Column(3).Editable = False
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub GrdDeParaProventos_CellChange()
        Try
            SULibrary.modSUGRID.supTGCellChange(GrdDeParaProventos)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Verba lookup for the proventos grid, built the same way as the descontos one but listing
    ''' categories V and P.
    ''' </summary>
    Public Sub GrdDeParaProventos_ButtonClick()
        'Ativa uma consulta
        Dim snp As VBLibrary.DAORecordset
        Dim x As Object = Nothing
        Dim y As Object = Nothing
        Try
            y = ""
            If GrdDeParaProventos.Rows > 1 Then 'Evita Erro de Subscrito quando n?o h? linhas na grid
                For x = 1 To UBound6(locTabelaCampo, 1)
                    If locTabelaCampo(x).campo1 <> "" Then
                        y = y & locTabelaCampo(x).campo1 & ","
                    End If
                Next x
                If VBLibrary.VB6Methods.Len6(y) >= 1 Then y = Mid(y, 1, VBLibrary.VB6Methods.Len6(y) - 1)
            End If

            glbSQL = "select CdVerba from DeParaVerbasHomologanet"

            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub

            If Not snp.EOF Then
                snp.MoveFirst()
                Do While Not snp.EOF
                    y = y & snp("cdverba").Value & ","
                    snp.MoveNext()
                Loop
                y = Mid(y, 1, VBLibrary.VB6Methods.Len6(y) - 1)
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = vbHourglass
            glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba][tpCategoria]"
            glbNomeColunas = "[Código] [Descrição] [Categoria] "
            glbRetorno = "cdVerba"
            glbSQL = "SELECT * FROM Verba "
            glbSQL = glbSQL & " where (TpCategoria = 'V' or TpCategoria = 'P') " 'somente proventos
            If y <> "" Then glbSQL = glbSQL & " and cdverba not in (" & y & ")"
            ' For field "50" an OR branch adds category D verbas that Ausencia references through
            ' cdVerbaHorasDia. Because AND binds tighter than OR, this branch is not limited by
            ' the NOT IN list.
            If mskcdTopico.Text = "50" Then
                glbSQL = glbSQL & " or cdverba = (SELECT cdVerbaHorasDia FROM Ausencia Aus"
                glbSQL = glbSQL & " WHERE Aus.cdVerbaHorasDia = verba.cdverba"
                glbSQL = glbSQL & " AND TpCategoria = 'D')"
            End If

            glbSQL = glbSQL & " ORDER BY cdVerba"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                SULibrary.modSUGRID.supTGItemSelect(GrdDeParaProventos)
                SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies proventos cells from locTabelaCampo; column 3 is the operation sign.
    ''' </summary>
    Public Sub GrdDeParaProventos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles GrdDeParaProventos.Fetch
        'leitura dos campos do formul?rio LIMPO
        Try
            If GrdDeParaProventos.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = locTabelaCampo(Row).campo1
                Case 2
                    Value = locTabelaCampo(Row).campo2
                Case 3
                    Value = locTabelaCampo(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub GrdDeParaProventos_Enter()
        Try
            SULibrary.modSUGRID.supTGGotFocus(GrdDeParaProventos)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same code-to-action mapping as the descontos grid, except that focus goes back to
    ''' txtDsTopico.
    ''' </summary>
    Public Sub GrdDeParaProventos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case SULibrary.modSUGRID.supTGKeyDown(GrdDeParaProventos, KeyCode, Shift)
                Case 800
                    SULibrary.modSULIB.supVoltaCampo(txtDsTopico)
                Case 900
                    SULibrary.modSULIB.supVoltaCampo(sbbButtonBar)
                Case 1000
                    IncluiNovaLinha()
                Case 1100
                    excluilinha()
                Case 1200
                    GrdDeParaProventos_ButtonClick()
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Insertion goes through IncluiNovaLinha and its growth rule.
    ''' </summary>
    Public Sub GrdDeParaProventos_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletion works only while the Exclui button is enabled, as in the descontos grid.
    ''' </summary>
    Public Sub GrdDeParaProventos_RowDelete(ByVal Row As Integer)
        Try
            If Not sbbButtonBar.Buttons.Item("Exclui").Enabled Then Exit Sub
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Public Sub GrdDeParaProventos_Leave()

        Try
            SULibrary.modSULIB.supValidaCampo(GrdDeParaProventos)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub GrdDeParaProventos_RowChange() Handles GrdDeParaProventos.RowChange
        Try
            SULibrary.modSUGRID.supTGRowChange(GrdDeParaProventos)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Column 1 is validated like the descontos grid, with two differences: the check against other
    ''' HomologNet fields is skipped when the provento code contains "66" or "67", and the operation
    ''' sign is taken from the verba's category. Edits in column 3, possible only for code "50",
    ''' store the typed sign unchanged.
    ''' </summary>
    Public Sub GrdDeParaProventos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles GrdDeParaProventos.CellValidate
        'Grava os Campos Alterados
        Dim snp As VBLibrary.DAORecordset
        Dim snp1 As VBLibrary.DAORecordset
        Dim j As Object = Nothing
        Try

            If Not SULibrary.modSULIB.supValidaCampo(GrdDeParaProventos) Then Exit Sub

            Select Case col
                Case 1
                    If IsNull(Value) Or Value = "" Or Value = "0" Then
                        glfValidaGrid = True
                        SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        TrocaTab(Me.SSTab1, 0)
                        GrdDeParaProventos.RowIndex = Row
                        GrdDeParaProventos.ColumnIndex = col
                        glfValidaGrid = False
                        Exit Sub
                    Else
                        If Not IsNumeric(Value) Then Exit Sub

                        glbSQL = " SELECT  * FROM verba"
                        glbSQL = glbSQL & " WHERE CdVerba = " & Value
                        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp1) Then Exit Sub
                        ' Unlike the descontos grid, a missing verba only switches to tab 0; focus
                        ' is not put back on the cell and glfValidaGrid is not raised.
                        If snp1.EOF Then
                            SULibrary.modSULIB.supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
                            TrocaTab(Me.SSTab1, 0)
                            Cancel = True
                            snp1.Close()
                            Exit Sub
                        Else
                            snp1.Close()
                        End If

                        ' Duplicate check within the grid, skipping the row being edited.
                        For j = 1 To UBound6(locTabelaCampo, 1)
                            If (j <> Row) Then
                                If locTabelaCampo(j).campo1 = Value Then
                                    SULibrary.modSULIB.supSMsgBox("Código já informado.", MsgBoxStyle.Exclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next j

                        ' InStr matches substrings, so codes such as "66", "67", "166" or "670"
                        ' all skip this check and may reuse a verba mapped to another field.
                        If Not (InStr(mskcdTopico.Text, "66") > 0 Or InStr(mskcdTopico.Text, "67") > 0) Then
                            'Verificar já este codigo já foi informado no outro campo
                            glbSQL = "select CdVerba from DeParaVerbasHomologanet where CdVerbaHomologanet <> """ & SULibrary.modSULIB.supDuplicaAspas(mskcdTopico.Text) & """ ORDER BY cdVerba"
                            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp1) Then Exit Sub
                            'verificar se verba j? existe em outro campo

                            If Not snp1.EOF Then
                                snp1.MoveFirst()
                                Do While Not snp1.EOF
                                    If Value = snp1("cdverba").Value Then
                                        SULibrary.modSULIB.supSMsgBox("Verba já informada em outro campo.", MsgBoxStyle.Exclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                    snp1.MoveNext()
                                Loop
                                snp1.Close()
                            End If
                        End If


                        ' The code is stored only after every check has passed.
                        locTabelaCampo(Row).campo1 = Value

                        'leitura da descri??o da verba
                        glbSQL = "select * from verba"
                        glbSQL = glbSQL & " WHERE cdverba = " & Value
                        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tp_dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then

                            locTabelaCampo(Row).campo2 = ""
                        Else
                            If Not snp.EOF Then
                                snp.MoveFirst()
                                locTabelaCampo(Row).campo2 = snp("dsVerba").Value
                            Else
                                locTabelaCampo(Row).campo2 = ""
                            End If


                            ' Category D gives "-" and every other category gives "+", replacing
                            ' any sign set earlier for the row.
                            If snp("TpCategoria").Value = "D" Then
                                locTabelaCampo(Row).campo3 = "-"
                            Else
                                locTabelaCampo(Row).campo3 = "+"
                            End If
                            snp.Close()
                        End If

                        sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
                        sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)
                    End If
                ' Column 3 is not checked; any typed text is kept and later saved as
                ' operacaoVerba, with an empty value becoming '+'.
                Case 3
                    locTabelaCampo(Row).campo3 = Value
            End Select
            GrdDeParaProventos.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' After a tab change, focus goes to that tab's code field while it is still editable,
    ''' otherwise to its grid. Nothing happens while glfValidaGrid is set, so a validation's own tab
    ''' switch leaves focus on the rejected cell.
    ''' </summary>
    Public Sub SSTab1_Click(ByRef PreviousTab As Short)
        Try

            If glfValidaGrid = True Then Exit Sub

            If Me.SSTab1.Tab = 0 Then
                If mskcdTopico.Enabled Then
                    SULibrary.modSULIB.supVoltaCampo(mskcdTopico)
                Else
                    SULibrary.modSULIB.supVoltaCampo(GrdDeParaProventos)
                End If
            ElseIf Me.SSTab1.Tab = 1 Then
                If mskcdDesconto.Enabled Then
                    SULibrary.modSULIB.supVoltaCampo(mskcdDesconto)
                Else
                    SULibrary.modSULIB.supVoltaCampo(GrdDeParaDescontos)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try


            ' The tab change is cancelled when ValidaTab rejects the current tab.
            If Not ValidaTab(Me.Form, Me.SSTab1) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form interface is handed to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "UserProperties"
    ''' <summary>
    ''' Form controls exposed by the controller, declared WithEvents so the Handles clauses above
    ''' can attach to their events.
    ''' </summary>
    Public WithEvents mskcdDesconto As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents GrdDeParaDescontos As SUControls.ISUGrid

    Public WithEvents GrdDeParaProventos As SUControls.ISUGrid

    Public WithEvents mskcdTopico As SUControls.ISUMask

    Public WithEvents txtDsDesconto As SUControls.ISUMask

    Public WithEvents SSTab1 As SUControls.ISUSSTab

    Public WithEvents mskPercentual As SUControls.ISUMask

    Public WithEvents txtDsTopico As SUControls.ISUMask

#End Region

End Class
