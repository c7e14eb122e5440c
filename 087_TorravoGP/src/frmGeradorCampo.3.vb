' Partial form logic for a field generator with three grids (tgrVerba, trgFormula, trgNiveis),
' each backed by an array whose upper bound is kept equal to the grid's row count. Grid rows map
' to array indices 1 to UBound, and the insert and delete helpers keep that match. The code grid
' and the chosen salary-structure levels are turned into a formula string stored in
' glbParametroCampoGerador.dsFormula. InicializaNivel reads that string back to restore level
' choices. Leave handlers keep the size, column, month and content text boxes consistent with each
' other.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Imports SUControls
Imports SULibrary
Imports VBLibrary



Partial Public Class frmGeradorCampo
	Inherits frmBase
	
    ''' <summary>
    ''' Builds dsFormula from the code rows as "&amp;", then one term per filled row, then "#", then
    ''' an optional "operation value]" tail. Example: table other than the afastamento or faixa
    ''' tables, row code "12", operator "-", period "Mês", month "3" gives "&amp; - VM001203#".
    ''' </summary>
    Private Sub DescarregaArrayVerba()

        Dim Formula As String

        Formula = ""

        ' With no rows (UBound of zero or less), Formula stays "" and dsFormula is cleared.
        If UBound6(ArrayVerba, 1) > 0 Then

            ' When the first row has no code, no later row is read; the only output is the single
            ' term for period "Última" with exactly one row. For table MovimentoFaixaTempo that is
            ' "& + FT000098#". Otherwise Formula stays "".
            If ArrayVerba(1).campo1 = "" Then
                If (UBound6(ArrayVerba, 1) = 0) Or (UBound6(ArrayVerba, 1) = 1 And ArrayVerba(1).campo1 = "" And cboMes.Text = "Última") Then
                    If glbParametroCampoGerador.nmTabela = "HistoricoAfastamento" Or glbParametroCampoGerador.nmTabela = "MotivoAfastamento" Then
                        Formula = Formula & "& + AF000098#"
                    ElseIf glbParametroCampoGerador.nmTabela = "MovimentoFaixaTempo" Then
                        Formula = Formula & "& + FT000098#"
                    Else
                        Formula = Formula & "& + VM000098#"
                    End If
                End If
            Else
                Formula = "&"
                ' Starts at index 0 although the grid shows rows 1 to UBound; any row with an
                ' empty code adds nothing.
                For x = 0 To UBound6(ArrayVerba, 1)

                    If ArrayVerba(x).campo1 <> "" Then
                        ' A blank operator column defaults the term to addition.
                        If Trim(ArrayVerba(x).campo3) = "" Then
                            Formula = Formula & " +"
                        Else
                            Formula = Formula & " " & ArrayVerba(x).campo3
                        End If
                        If glbParametroCampoGerador.nmTabela = "HistoricoAfastamento" Or glbParametroCampoGerador.nmTabela = "MotivoAfastamento" Then
                            Formula = Formula & " AF"
                        ElseIf glbParametroCampoGerador.nmTabela = "MovimentoFaixaTempo" Then
                            Formula = Formula & " FT"
                        Else
                            Formula = Formula & " VM"
                        End If
                        ' The prefix chosen above plus the code padded to four digits, e.g. "7"
                        ' becomes "VM0007".
                        Formula = Formula & Format6(ArrayVerba(x).campo1, "0000")

                        ' Appends a two-digit period suffix: 99, 97 and 98 for the named choices,
                        ' the typed month for "Mês", and 00 for anything else.
                        Select Case cboMes.Text
                            Case "Todas"
                                Formula = Formula & "99"
                            Case "Primeira"
                                Formula = Formula & "97"
                            Case "Última"
                                Formula = Formula & "98"
                            Case "Mês"
                                ' An empty month is written back as "0" so the suffix becomes
                                ' "00".
                                If mskMes.Text = "" Then
                                    mskMes.Text = "0"
                                End If
                                Formula = Formula & Format6(mskMes.Text, "00")
                            Case Else
                                Formula = Formula & "00"
                        End Select


                    End If
                Next x
                ' When no row had a code, "&" becomes "& #", the same blank value
                ' MontaFaixaSalarial checks for.
                If Formula = "&" Then
                    Formula = "& "
                End If
                Formula = Formula & "#"

                ' The tail is added only when an operation is selected, its text is not blank and
                ' a complement value is typed.
                If cboOperacao.ListIndex > -1 And Trim(txtValorComplemento.Text) <> "" And Trim(cboOperacao.Text) <> "" Then
                    Formula = Formula & cboOperacao.Text & " " & txtValorComplemento.Text & "]"
                End If
            End If
        End If

        glbParametroCampoGerador.dsFormula = Formula

    End Sub
    ''' <summary>
    ''' Removes the current code row by shifting later rows up one slot, then shrinking the array.
    ''' Example: UBound 3, delete row 2: row 3 is copied into 2, and the array shrinks to UBound 2.
    ''' </summary>
    Private Sub excluilinha()

        If tgrVerba.RowIndex > 0 Then
            ' tgrVerba.Rows equals UBound, so the last copy reads the final element before it is
            ' dropped.
            For x = tgrVerba.RowIndex + 1 To tgrVerba.Rows
                ArrayVerba(x - 1).campo1 = ArrayVerba(x).campo1
                ArrayVerba(x - 1).campo2 = ArrayVerba(x).campo2
                ArrayVerba(x - 1).campo3 = ArrayVerba(x).campo3
            Next x

            ReDim Preserve ArrayVerba(UBound6(ArrayVerba, 1) - 1)
            ' When the last row is removed, a blank row is added back so the grid never shows zero
            ' rows.
            If UBound6(ArrayVerba, 1) = 0 Then
                IncluiNovaLinha()
            Else

                tgrVerba.Rows = UBound6(ArrayVerba, 1)

                Call tgrVerba.Refresh(0)

            End If

        End If

    End Sub
    ''' <summary>
    ''' Same shift-and-shrink removal as excluilinha, applied to the formula grid and its
    ''' four-column array.
    ''' </summary>
    Private Sub ExcluiLinhaFormula()

        If trgFormula.RowIndex > 0 Then
            For x = trgFormula.RowIndex + 1 To trgFormula.Rows
                ArrayFormula(x - 1).campo1 = ArrayFormula(x).campo1
                ArrayFormula(x - 1).campo2 = ArrayFormula(x).campo2
                ArrayFormula(x - 1).campo3 = ArrayFormula(x).campo3
                ArrayFormula(x - 1).campo4 = ArrayFormula(x).campo4
            Next x

            ReDim Preserve ArrayFormula(UBound6(ArrayFormula, 1) - 1)
            If UBound6(ArrayFormula, 1) = 0 Then
                IncluiNovaLinhaFormula()
            Else

                trgFormula.Rows = UBound6(ArrayFormula, 1)

                Call trgFormula.Refresh(0)

            End If

        End If

    End Sub
    ''' <summary>
    ''' On the first paint only, runs the grid's cell-change helper and refreshes it. Clearing
    ''' locPrimeiraVez keeps later repaints from repeating this.
    ''' </summary>
    Private Sub Form_Paint()
        Try

            If locPrimeiraVez = True Then
                supTGCellChange(tgrVerba)

                tgrVerba.Refresh(0)

                locPrimeiraVez = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Restores the mouse pointer saved in locSalvaCursor.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try

            Screen6.MousePointer = locSalvaCursor

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Grows the array by one blank element and sets the grid's row count to the new upper bound,
    ''' keeping the two in step.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve ArrayVerba(UBound6(ArrayVerba, 1) + 1)

        tgrVerba.Rows = UBound6(ArrayVerba, 1)
        tgrVerba.Refresh(0)

    End Sub
    ''' <summary>
    ''' Like IncluiNovaLinha, but also moves the formula grid's current row to the first row.
    ''' </summary>
    Private Sub IncluiNovaLinhaFormula()
        ReDim Preserve ArrayFormula(UBound6(ArrayFormula, 1) + 1)
        trgFormula.Rows = UBound6(ArrayFormula, 1)
        trgFormula.RowIndex = 1
        Call trgFormula.Refresh(0)
    End Sub
    ''' <summary>
    ''' Marks with campo3 = "S" the level of each salary structure named in dsFormula, reversing
    ''' MontaFormulaEstruturaSalarial.
    ''' </summary>
    Private Sub InicializaNivel()

        Dim i As Short
        Dim x As Short
        Dim EstruturaAnt As String
        Dim TpEstrutura As Short
        Dim NvEstrutura As Short
        Dim Formula As String

        EstruturaAnt = ""
        Formula = glbParametroCampoGerador.dsFormula

        For i = 1 To UBound6(locNiveis, 1)
            ' Only the first row of each structure group is tested, which relies on locNiveis
            ' being ordered by structure.
            If locNiveis(i).campo1 <> EstruturaAnt Then
                If InStr(Formula, "EST" & Format6(locNiveis(i).campo4, "0000")) > 0 Then
                    EstruturaAnt = locNiveis(i).campo1
                    TpEstrutura = Format6(locNiveis(i).campo4, "0000")
                    ' "EST" (3 chars) + code (4) + "/" (1) puts the level 8 characters after the
                    ' match. Example: "&EST0002/0005#" yields "0005", converted to 5.
                    NvEstrutura = Mid(Formula, InStr(Formula, "EST" & Format6(locNiveis(i).campo4, "0000") & "/") + 8, 4)
                    For x = i To UBound6(locNiveis, 1)
                        ' Codes are compared numerically, so "0005" matches the two-digit level
                        ' "05". Only the first match is marked.
                        If (Val(locNiveis(x).campo4) = TpEstrutura) And (Val(locNiveis(x).campo5) = NvEstrutura) Then
                            locNiveis(x).campo3 = "S"
                            Exit For
                        End If
                    Next
                End If
            End If
        Next


    End Sub
    Private Sub lstCampo_DblClick()

        Try

            Call trgFormula.Refresh(0)
            trgFormula_KeyDown(9, 0)
            supVoltaCampoComSSTab(picTabs, trgFormula, 3)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads locNiveis from the database, one element per structure and level, starting at index
    ''' 1. It then restores or defaults the selected levels and sizes the levels grid.
    ''' </summary>
    Private Sub MontaFaixaSalarial()

        ReDim locNiveis(0)

        ' Ordering by structure and then level keeps each structure's rows together, which both
        ' formula routines depend on.
        glbSQL = "Select dsEstruturaSalarial,SalarioEstruturaNivel.* from SalarioEstrutura, SalarioEstruturaNivel"
        glbSQL = glbSQL & " where SalarioEstrutura.cdEstruturaSalarial = SalarioEstruturaNivel.cdEstruturaSalarial"
        glbSQL = glbSQL & " order by SalarioEstruturaNivel.cdEstruturaSalarial,cdNivelSalarial"
        ' Continues only when Not of the helper's result is zero, that is, when it returns True;
        ' otherwise the grid is left as it was.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snap, glbPlataforma)) = 0 Then

            glbParametro = ""

            While Not glbSnapShot.EOF
                ReDim Preserve locNiveis(UBound6(locNiveis, 1) + 1)
                ' campo1 holds the structure label used for grouping and campo4 its four-digit
                ' code; campo2 and campo5 hold the level label and two-digit code.
                locNiveis(UBound6(locNiveis, 1)).campo1 = Format6(glbSnapShot("cdEstruturaSalarial").Value, "000") & "-" & glbSnapShot("dsEstruturaSalarial").Value
                locNiveis(UBound6(locNiveis, 1)).campo4 = Format6(glbSnapShot("cdEstruturaSalarial").Value, "0000")
                locNiveis(UBound6(locNiveis, 1)).campo2 = Format6(glbSnapShot("cdNivelSalarial").Value, "000") & "-" & glbSnapShot("dsNivelSalarial").Value
                locNiveis(UBound6(locNiveis, 1)).campo5 = Format6(glbSnapShot("cdNivelSalarial").Value, "00")
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            ' A blank formula, or the "& #" value produced from an empty code grid, takes the
            ' default level setup; any other value is parsed.
            If Trim(glbParametroCampoGerador.dsFormula) = "" Or Trim(glbParametroCampoGerador.dsFormula) = "& #" Then
                ConsisteaGridSetaUltimoNivel()
            Else
                InicializaNivel()
            End If

            trgNiveis.Rows = UBound6(locNiveis, 1)
            trgNiveis.Refresh(0)

        End If


    End Sub
    ''' <summary>
    ''' Writes dsFormula as "&amp;", one "ESTssss/nnnn" per structure that has a marked level, then
    ''' "#". Example: only structure 1 level 3 marked gives "&amp;EST0001/0003#"; with none marked,
    ''' "&amp;#".
    ''' </summary>
    Private Sub MontaFormulaEstruturaSalarial()

        Dim i As Short
        Dim x As Short
        Dim EstruturaAnt As String
        Dim Formula As String

        EstruturaAnt = ""
        Formula = "&"

        For i = 1 To UBound6(locNiveis, 1)
            ' Each structure group is scanned once, from its first row, for its first marked
            ' level.
            If locNiveis(i).campo1 <> EstruturaAnt Then
                EstruturaAnt = locNiveis(i).campo1
                For x = i To UBound6(locNiveis, 1)
                    If locNiveis(x).campo1 = EstruturaAnt And locNiveis(x).campo3 = "S" Then
                        ' The level is padded to four digits so InicializaNivel's fixed
                        ' four-character read finds it.
                        Formula = Formula & "EST" & Format6(locNiveis(x).campo4, "0000") & "/" & Format6(locNiveis(x).campo5, "0000")
                        Exit For
                    End If
                Next x
            End If
        Next i
        Formula = Formula & "#"
        glbParametroCampoGerador.dsFormula = Formula

    End Sub
    ''' <summary>
    ''' Derives the final column from the start column and the field size. Example: start 10, size 5
    ''' gives 14.
    ''' </summary>
    Private Sub mskColunaInicial_Leave() Handles mskColunaInicial.Leave
        Try

            mskColunaFinal.Text = Val(mskColunaInicial.Text) + Val(mskNrTamanhoCampo.Text) - 1

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Normalises the month through Val. Example: "03" becomes "3"; text that is not numeric
    ''' becomes "0".
    ''' </summary>
    Private Sub mskMes_Leave() Handles mskMes.Leave
        Try

            mskMes.Text = Val(mskMes.Text)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Once a size is entered, pads the fixed content with spaces or cuts it to exactly that
    ''' length. Example: size 5 turns "AB" into "AB   " and "ABCDEFG" into "ABCDE".
    ''' </summary>
    Private Sub mskNrTamanhoCampo_Leave() Handles mskNrTamanhoCampo.Leave
        Try
            If Not supCampoPreenchidoTab(mskNrTamanhoCampo, picTabs, 0) Then
                Exit Sub
            End If
            If CShort(mskNrTamanhoCampo.Text) > Len6(txtdsConteudoInformado.Text) Then
                txtdsConteudoInformado.Text = txtdsConteudoInformado.Text & Space(mskNrTamanhoCampo.Text - Len6(txtdsConteudoInformado.Text))
            End If
            txtdsConteudoInformado.Text = Strings.Left(txtdsConteudoInformado.Text, mskNrTamanhoCampo.Text)
            ' For field codes 8005 and 8006, the repetition count follows the size.
            If locCdCampo = 8005 Or locCdCampo = 8006 Then
                mskNumeroRepeticoes.Text = mskNrTamanhoCampo.Text
            End If
            Call ColocaMascaraCampo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the description for the given code, or "" when no row matches or the query is not
    ''' created. Val turns text that is not numeric into 0.
    ''' </summary>
    Private Function ProcuraAfastamento(ByVal PAfastamento As Object) As String

        Dim lAfastamento As String

        lAfastamento = ""

        glbSQL = "Select * from MotivoAfastamento where cdAfastamento = " & Val(PAfastamento)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snap, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                lAfastamento = glbSnapShot("dsAfastamento").Value
            End If
            glbSnapShot.Close()

        End If

        Return lAfastamento

    End Function
    ''' <summary>
    ''' Same lookup pattern as ProcuraAfastamento, against the time-band table.
    ''' </summary>
    Private Function ProcuraFaixaTempo(ByVal PFaixaTempo As Object) As String

        Dim lFaixaTempo As String

        lFaixaTempo = ""

        glbSQL = "Select * from FaixaTempo where cdFaixa = " & Val(PFaixaTempo)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snap, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                lFaixaTempo = glbSnapShot("dsFaixa").Value
            End If
            glbSnapShot.Close()

        End If

        Return lFaixaTempo

    End Function
    ''' <summary>
    ''' Selects the given mask in the mask combo, adding it as a new last item when it is not found.
    ''' It then reapplies the mask and clears the free-text mask box.
    ''' </summary>
    Private Sub ProcuraMascara(ByVal pinMascaraCampo As Object)

        Dim x As Integer
        Dim inMascaraCampo As String

        inMascaraCampo = pinMascaraCampo

        ' A non-negative result is used as the list index of the existing item.
        x = SendMessage(cboMascaraCampo.hWnd, 1036, 0, inMascaraCampo)

        If x >= 0 Then
            cboMascaraCampo.ListIndex = x
        Else

            cboMascaraCampo.AddItem(inMascaraCampo)
            cboMascaraCampo.ListIndex = cboMascaraCampo.ListCount - 1
        End If
        locKeyCode = 0
        Call ColocaMascaraCampo()
        txtMascaraCampo.Text = ""
    End Sub
    Private Sub tgrVerba_CellChange() Handles tgrVerba.CellChange
        Try

            supTGCellChange(tgrVerba)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the description column moves focus back to the code column.
    ''' </summary>
    Private Sub tgrVerba_Click() Handles tgrVerba.Click
        Try
            If tgrVerba.ColumnIndex = 2 Then
                tgrVerba.ColumnIndex = 1
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The button on column 1 opens the lookup that fits the current table. A chosen item is
    ''' written into the row, and Tab is sent to move on.
    ''' </summary>
    Private Sub tgrVerba_ButtonClick() Handles tgrVerba.ButtonClick
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Select Case tgrVerba.ColumnIndex
                Case 1

                    If glbParametroCampoGerador.nmTabela = "HistoricoAfastamento" Or glbParametroCampoGerador.nmTabela = "MotivoAfastamento" Then
                        Call ConsultaTabela("Afastamento", "")
                    ElseIf glbParametroCampoGerador.nmTabela = "MovimentoFaixaTempo" Then
                        Call ConsultaTabela("FaixaTempo", "")
                    Else
                        Call ConsultaTabela("Verba", "")
                    End If

                    ' glbItemSelect is reset to Null so the next lookup starts empty.
                    If glbItemSelect <> "" Then
                        supTGItemSelect(tgrVerba)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Gives each column its own help context.
    ''' </summary>
    Private Sub tgrVerba_ColumnChange() Handles tgrVerba.ColumnChange

        Try
            Select Case tgrVerba.ColumnIndex

                Case 1
                    tgrVerba.HelpContextID = 198014
                Case 2
                    tgrVerba.HelpContextID = 198015
                Case 3
                    tgrVerba.HelpContextID = 198016

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies cell text from ArrayVerba when the grid asks for it; grid row numbers index the
    ''' array directly.
    ''' </summary>
    Private Sub tgrVerba_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrVerba.Fetch
        Try
            If tgrVerba.RowIndex = 0 Then
                Exit Sub
            End If
            Select Case Col

                Case 1
                    ' "###0" shows a zero code as "0", while "####" shows it as an empty cell.
                    If glbParametroCampoGerador.nmTabela = "HistoricoAfastamento" Or glbParametroCampoGerador.nmTabela = "MotivoAfastamento" Then
                        Value = Format6(Val(ArrayVerba(Row).campo1), "###0")
                    Else
                        Value = Format6(Val(ArrayVerba(Row).campo1), "####")
                    End If
                Case 2
                    Value = ArrayVerba(Row).campo2
                Case 3
                    Value = ArrayVerba(Row).campo3
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrVerba_Enter() Handles tgrVerba.Enter
        Try

            supTGGotFocus(tgrVerba)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Grid insert and delete events go through the helpers that keep ArrayVerba and the row count
    ''' in step.
    ''' </summary>
    Private Sub tgrVerba_RowInsert(ByVal Row As Integer) Handles tgrVerba.RowInsert
        Try

            IncluiNovaLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrVerba_RowDelete(ByVal Row As Integer) Handles tgrVerba.RowDelete
        Try

            excluilinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The grid is passed in parentheses, so it goes to the helper as a value rather than by
    ''' reference.
    ''' </summary>
    Private Sub tgrVerba_KeyPress(ByRef KeyAscii As Short) Handles tgrVerba.KeyPress
        Try

            supTGKeyPress((tgrVerba), KeyAscii)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub tgrVerba_RowChange() Handles tgrVerba.RowChange
        Try

            supTGRowChange(tgrVerba)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
