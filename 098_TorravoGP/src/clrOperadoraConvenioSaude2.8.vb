' Validates and stores edits on the company-participation grid and manages the health-plan grid of
' a form tied to the operator code typed in mskcdOperadora. Participation edits land in the
' 1-based array glfTabFaixa. Each row keeps its codes as "code-description" text and a From/To
' range in campo5/campo6, and a change to a To value pushes later rows' ranges forward. The plan
' grid reads glfTabPlano and fills cells through a lookup dialog driven by globals. On row change,
' leave or delete it saves the current detail rows, resets glfTabNovo to one unused slot and
' reloads it through LeituraTabelaTemp, which relies on that reset to count rows.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic.Constants
Imports VBA = Microsoft.VisualBasic.Compatibility
Imports System.data.Odbc
Imports System.Object
Imports VBLibrary
Imports SULibrary

Partial Public Class clrOperadoraConvenioSaude2
    Inherits SULibrary.SUControlador

   ''' <summary>
   ''' Runs for each edited cell of trgPartEmpresa before the value is accepted. Setting Cancel
   ''' keeps the user in the cell; an accepted value is written straight into glfTabFaixa(Row) in
   ''' the form its column expects, and the row is then redrawn.
   ''' </summary>
   Public Sub trgPartEmpresa_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPartEmpresa.CellValidate

        Dim flCont As Short
        ' Running bound carried from row to row while later From values are pushed forward in
        ' column 6.
        Dim flValorAnt As Short
        Dim flI As Short

        Try
            flValorAnt = 0

            ' Leaves glfTabFaixa untouched when the shared field check fails.
            If supValidaCampo(trgPartEmpresa) = False Then
                Exit Sub
            End If

            ' Sets the flag from the row's stored To value before any column is handled; column 6
            ' recomputes it from the new value.
            If Val(glfTabFaixa(Row).campo6) > 97 Then
                glfChecaPart = True
            End If

            Select Case col
                Case 1
                    If Val(Value) = 0 Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        ' The description is looked up by structure code, and an empty result
                        ' means the code is not registered. On success the cell holds
                        ' "code-description", so 12 becomes "12-" plus the description, and
                        ' Val(campo1) later reads back 12 because Val stops at the hyphen.
                        glfTabFaixa(Row).campo1 = BuscaInformacaoTabela("GP", "SalarioEstrutura", "cdEstruturaSalarial = " & Val(Value), "dsEstruturaSalarial")
                        If Trim(glfTabFaixa(Row).campo1) = "" Then
                            supSMsgBox("Estrutura Salarial não cadastrada.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        Else
                            glfTabFaixa(Row).campo1 = RTrim(Value) & "-" & glfTabFaixa(Row).campo1
                        End If
                    End If
                Case 2
                    If Val(Value) = 0 Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    glfTabFaixa(Row).campo2 = Val(Value)

                Case 3
                    If Val(Value) = 0 Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If Trim(glfTabFaixa(Row).campo4) <> "" Then
                        ' campo4 holds "NN-description", and Mid up to the hyphen extracts NN.
                        ' With campo4 "05-..." a sequence of 7 is rejected and 5 is allowed.
                        If CDbl(Mid(glfTabFaixa(Row).campo4, 1, InStr(glfTabFaixa(Row).campo4, "-") - 1)) < Val(Value) Then
                            supSMsgBox("A Sequência da Faixa não pode ser maior do que a Sequência da Faixa Limite.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Rejects a sequence inside another row's range for the same structure and
                    ' column-2 value; a row spanning 03 to 06 blocks 3 through 6. Row itself is
                    ' skipped so re-editing a row does not clash with its own range.
                    For flI = 1 To VB6ArrayMethods.UBound6(glfTabFaixa, 1)
                        If flI <> Row Then
                            If Val(glfTabFaixa(Row).campo1) = Val(glfTabFaixa(flI).campo1) And Val(glfTabFaixa(Row).campo2) = Val(glfTabFaixa(flI).campo2) And Val(Mid(glfTabFaixa(flI).campo3, 1, InStr(glfTabFaixa(flI).campo3, "-") - 1)) <= Val(Value) And Val(Value) <= CDbl(Mid(glfTabFaixa(flI).campo4, 1, InStr(glfTabFaixa(flI).campo4, "-") - 1)) Then
                                supSMsgBox("A Sequência da Faixa já está sendo utilizada em outra linha.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next
                    ' An empty description means the sequence does not exist for that structure
                    ' and column-2 value. Otherwise it is stored with a two-digit prefix, so 3
                    ' becomes "03-" plus the description.
                    glfTabFaixa(Row).campo3 = MontaFaixaDescricao(Val(glfTabFaixa(Row).campo1), Val(glfTabFaixa(Row).campo2), Val(Value))

                    If Trim(glfTabFaixa(Row).campo3) = "" Then
                        supSMsgBox("Sequência de Faixa Salarial não cadastrada.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        glfTabFaixa(Row).campo3 = VB6Methods.Format6(Val(Value), "00", 0, 0) & "-" & glfTabFaixa(Row).campo3
                    End If

                Case 4
                    If Val(Value) = 0 Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Mirrors the column 3 check from the other side: the limit may not be below
                    ' the row's start sequence, read from campo3's prefix.
                    If CDbl(Mid(glfTabFaixa(Row).campo3, 1, InStr(glfTabFaixa(Row).campo3, "-") - 1)) > Val(Value) Then
                        supSMsgBox("A Sequência da Faixa Limite não pode ser menor do que a Sequência da Faixa.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Same overlap scan as column 3, applied to the limit value.
                    For flI = 1 To VB6ArrayMethods.UBound6(glfTabFaixa, 1)
                        If flI <> Row Then
                            If Val(glfTabFaixa(Row).campo1) = Val(glfTabFaixa(flI).campo1) And Val(glfTabFaixa(Row).campo2) = Val(glfTabFaixa(flI).campo2) And Val(Mid(glfTabFaixa(flI).campo3, 1, InStr(glfTabFaixa(flI).campo3, "-") - 1)) <= Val(Value) And Val(Value) <= CDbl(Mid(glfTabFaixa(flI).campo4, 1, InStr(glfTabFaixa(flI).campo4, "-") - 1)) Then
                                supSMsgBox("A Sequência da Faixa Limite já está sendo utilizada em outra linha.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next

                    ' Stored in the same "NN-description" form as campo3 so both bounds are parsed
                    ' back the same way.
                    glfTabFaixa(Row).campo4 = MontaFaixaDescricao(Val(glfTabFaixa(Row).campo1), Val(glfTabFaixa(Row).campo2), Val(Value))

                    If Trim(glfTabFaixa(Row).campo4) = "" Then
                        supSMsgBox("Sequência de Faixa Limite não cadastrada.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        glfTabFaixa(Row).campo4 = VB6Methods.Format6(Val(Value), "00", 0, 0) & "-" & glfTabFaixa(Row).campo4
                    End If

                Case 6
                    ' Cleared first so the flag reflects only the new To value.
                    glfChecaPart = False
                    glfTabFaixa(Row).campo6 = Val(Value)

                    If Val(glfTabFaixa(Row).campo6) > 97 Then
                        glfChecaPart = True
                    End If

                    ' Row 1 always gets From 0; only later rows have their To checked against From
                    ' and their From rebuilt from the previous To.
                    If Row = 1 Then

                        If VB6ArrayMethods.UBound6(glfTabFaixa, 1) > Row Then

                            flValorAnt = Value
                            ' Pushes later rows so their ranges start after the new To. Example:
                            ' Value 20 and next row 10 to 15; 20 > 11, so its From becomes 21,
                            ' then 21 > 15 lifts its To to 22, and 22 is carried into the
                            ' following row. flValorAnt changes only when a To is lifted.
                            For flCont = Row To VB6ArrayMethods.UBound6(glfTabFaixa, 1) - 1
                                If flValorAnt > Val(glfTabFaixa(flCont + 1).campo5) + 1 Then
                                    glfTabFaixa(flCont + 1).campo5 = flValorAnt + 1
                                    If glfTabFaixa(flCont + 1).campo5 > glfTabFaixa(flCont + 1).campo6 Then
                                        glfTabFaixa(flCont + 1).campo6 = glfTabFaixa(flCont + 1).campo5 + 1
                                        flValorAnt = glfTabFaixa(flCont + 1).campo6
                                    End If
                                End If
                            Next

                            ' Then the next row's From is tied to this To: with Value 20 and a
                            ' next From of 25 (gap of 5) or 20 (equal), it becomes 21.
                            flCont = 1

                            If glfTabFaixa(flCont + 1).campo5 - Value > 1 Then
                                glfTabFaixa(flCont + 1).campo5 = Value + 1
                            End If

                            If glfTabFaixa(flCont + 1).campo5 - Value = 0 Then
                                glfTabFaixa(flCont + 1).campo5 = Value + 1
                            End If

                        End If
                        glfTabFaixa(Row).campo5 = Val(0)
                    Else
                        ' Same forward push and gap closing as for row 1, starting from the edited
                        ' row.
                        If VB6ArrayMethods.UBound6(glfTabFaixa, 1) > Row Then

                            flValorAnt = Value
                            For flCont = Row To VB6ArrayMethods.UBound6(glfTabFaixa, 1) - 1
                                If flValorAnt > Val(glfTabFaixa(flCont + 1).campo5) + 1 Then
                                    glfTabFaixa(flCont + 1).campo5 = flValorAnt + 1
                                    If glfTabFaixa(flCont + 1).campo5 > glfTabFaixa(flCont + 1).campo6 Then
                                        glfTabFaixa(flCont + 1).campo6 = glfTabFaixa(flCont + 1).campo5 + 1
                                        flValorAnt = glfTabFaixa(flCont + 1).campo6
                                    End If
                                End If
                            Next

                            If glfTabFaixa(Row + 1).campo5 - Value > 1 Then
                                glfTabFaixa(Row + 1).campo5 = Value + 1
                            End If

                            If glfTabFaixa(Row + 1).campo5 - Value = 0 Then
                                glfTabFaixa(Row + 1).campo5 = Value + 1
                            End If
                        End If

                        ' The To value may not fall below this row's From. When it passes, From is
                        ' rebuilt as the previous row's To plus one, so a previous To of 15 gives
                        ' From 16.
                        If Value < Val(glfTabFaixa(Row).campo5) Then
                            supSMsgBox("Até não pode ser menor que De (" & Value & ").", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        Else
                            glfTabFaixa(Row).campo5 = Val(glfTabFaixa(Row - 1).campo6) + 1
                        End If
                    End If

                    If Trim(Value) = "" Then
                        glfTabFaixa(Row).campo6 = "0"
                    End If

                    ' The row's To always ends up as the typed text.
                    glfTabFaixa(Row).campo6 = Value
                Case 7
                    ' The text is compared numerically with 100, so 100 is accepted and 100.5
                    ' rejected.
                    If Value > 100 Then
                        supSMsgBox("% da Empresa (Titular) não pode ser maior que 100% (" & Value & ").", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If Trim(Value) = "" Then
                        glfTabFaixa(Row).campo7 = "0"
                    End If

                    glfTabFaixa(Row).campo7 = Value
                Case 8
                    ' Same bound as column 7, for the dependent share.
                    If Value > 100 Then
                        supSMsgBox("% da Empresa (Dependente) não pode ser maior que 100% (" & Value & ").", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If Trim(Value) = "" Then
                        glfTabFaixa(Row).campo8 = "0"
                    End If

                    glfTabFaixa(Row).campo8 = Value
            End Select

            ' Redraws the edited row so its reformatted stored text is shown.
            trgPartEmpresa.Refresh(Row)
        Catch ex As Exception

            If supTrataErro(Err, Nothing) Then
            End If
        End Try
    End Sub
#Region "trgPlanoSaude"
    ''' <summary>
    ''' Opens the shared lookup dialog for the plan-code column. The glb* globals give the title,
    ''' columns, return field and SQL, supConsultaTabela reads them, and the chosen code comes back
    ''' in glbItemSelect.
    ''' </summary>
    Public Sub trgPlanoSaude_ButtonClick()
        Dim flColumn As Integer

        Try

            ' Cleared first so a selection left from an earlier lookup is not applied if nothing
            ' is chosen.
            glbItemSelect = ""

            flColumn = trgPlanoSaude.ColumnIndex

            Select Case flColumn
                Case 1
                    VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                    glbTituloConsulta = "Plano de Saúde"
                    glbCampo = "[cdPlano] [dsPlano]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdPlano"
                    glbSQL = ""
                    glbNomeDatabase = ""

                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    ' Offers only plans of the operator in mskcdOperadora; operator 7 gives WHERE
                    ' OperadoraPlano.cdOperadora = 7, and Val turns an empty field into 0.
                    glbSQL =
                    String.Format("SELECT DISTINCT OperadoraPlano.cdPlano as cdPlano, OperadoraPlano.dsPlano 
                                 FROM OperadoraPlano  
                                WHERE OperadoraPlano.cdOperadora = {0}
                             ORDER BY dsPlano", Val(mskcdOperadora.Text))
            End Select

            supConsultaTabela("", Nothing)

            ' The selection is written into the current cell, and TAB then moves focus on.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgPlanoSaude)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies cell text for trgPlanoSaude from glfTabPlano by grid row; column 1 is returned
    ''' untrimmed, the other columns trimmed.
    ''' </summary>
    Public Sub trgPlanoSaude_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgPlanoSaude.Fetch
        Try

            Select Case col
                Case 1 'CodPlano
                    Value = glfTabPlano(Row).campo1
                Case 2 'DesPlano
                    Value = Trim(glfTabPlano(Row).campo2)
                Case 3 'Ativo
                    Value = Trim(glfTabPlano(Row).campo3)
                Case 4 'Tipo BenDep
                    Value = Trim(glfTabPlano(Row).campo4)
                Case 5
                    Value = Trim(glfTabPlano(Row).campo5)
                Case 6
                    Value = Trim(glfTabPlano(Row).campo6)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgPlanoSaude_Enter()
        Try

            ' Ensures an editable row exists when the user enters an empty plan grid.
            If VB6ArrayMethods.UBound6(glfTabPlano, 1) = 0 Then
                subIncluiNovaLinha()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Each insert request adds a line through subIncluiNovaLinha; Row is not used.
    ''' </summary>
    Public Sub trgPlanoSaude_RowInsert(ByVal Row As Integer)
        Try

            subIncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the plan at Row along with its detail data, then reloads the detail grid for the row
    ''' that becomes current.
    ''' </summary>
    Public Sub trgPlanoSaude_RowDelete(ByVal Row As Integer)
        Try

            ' If the deleted plan is the one typed as base plan, that field is cleared.
            If Val(CShort(Val(glfTabPlano(Row).campo1))) = Val(mskPlanoBaseEmp.Text) Then
                mskPlanoBaseEmp.Clear()
            End If

            ' Called before subExcluiLinha, so the row at Row is still present in glfTabPlano when
            ' it runs.
            gravaTabelaTempExclui()

            ReDim glfTabNovo(0)
            TrueGrid1.Clear()
            TrueGrid1.Refresh(0)

            subExcluiLinha()

            ' Reads detail rows for trgPlanoSaude.RowIndex after the line is gone; glfTabNovo was
            ' reset just above, so the row count starts from zero.
            LeituraTabelaTemp()

            glfRowIndex = trgPlanoSaude.RowIndex
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when PlanoBeneficiarioDep has a row for the current operator and parPlano,
    ''' otherwise False. The return type is Object; after an error supTrataErro reports it and the
    ''' result is whatever was last assigned, Nothing if none.
    ''' </summary>
    Private Function funBuscaBeneficiario(ByVal parPlano As Short)
        Dim rdrdfBen As DAORecordset
        Dim flSQL As String
        flSQL = ""
        On Error GoTo Trata_Erro

        flSQL = _
          String.Format("SELECT * 
                                   FROM PlanoBeneficiarioDep Ben, OperadoraPlano plano 
                                  WHERE Ben.cdOperadora   = {0}
                                    AND Ben.cdPlano       = {1}
                                    AND plano.cdOperadora = Ben.cdOperadora ", Val(mskcdOperadora.Text), parPlano)

        ' With optMensValor checked the plan table is also joined on plan code. Otherwise it is
        ' joined on operator alone, which still yields rows whenever the dependent table matches
        ' and the operator has any plan.
        If optMensValor.Value = True Then

            funBuscaBeneficiario = False

            flSQL = flSQL & _
             "  AND plano.cdPlano     = Ben.cdPlano "

            If supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbSPOpenDynaset, glbPlataforma, rdrdfBen) Then
                If rdrdfBen.EOF = False Then
                    funBuscaBeneficiario = True
                End If
                rdrdfBen.Close()
            End If
        Else
            funBuscaBeneficiario = False

            If supCreateRecordset(flSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbSPOpenDynaset, glbPlataforma, rdrdfBen) Then
                If rdrdfBen.EOF = False Then
                    funBuscaBeneficiario = True
                End If
                rdrdfBen.Close()
            End If

        End If
        Exit Function
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Function
    ''' <summary>
    ''' On leaving the plan grid, saves and reloads the detail rows, then sets whether the
    ''' participation controls are editable from the plans' campo5 values.
    ''' </summary>
    Public Sub trgPlanoSaude_Leave()
        Dim flCont As Short

        Try

            If supValidaCampo(trgPlanoSaude) = False Then
                Exit Sub
            End If

            If VB6ArrayMethods.UBound6(glfTabPlano, 1) = 0 Then
                Exit Sub
            End If

            ' flCont is still 0 here, so this tests element 0 of glfTabPlano.
            If IsNull(glfTabPlano(flCont).campo5) Then
                Exit Sub
            End If

            Call gravaTabelaTemp()

            ReDim glfTabNovo(0)
            TrueGrid1.Clear()
            TrueGrid1.Refresh(0)

            LeituraTabelaTemp()

            glfRowIndex = trgPlanoSaude.RowIndex

            ' Scans plans in order: an empty campo5 stops with the controls as last set, "-1"
            ' enables them and stops, and any other value disables them and continues. Both
            ' "0","-1" and "-1","0" end enabled.
            For flCont = 1 To VB6ArrayMethods.UBound6(glfTabPlano, 1)
                If glfTabPlano(flCont).campo5 = "" Then
                    Exit Sub
                End If

                If glfTabPlano(flCont).campo5 = "-1" Then

                    chkDeAteNumDep.Enabled = True
                    chkDefPartSeqFaSal.Enabled = True
                    trgPartEmpresa.Editable = True
                    Exit Sub
                Else
                    chkDeAteNumDep.Enabled = False
                    chkDefPartSeqFaSal.Enabled = False
                    trgPartEmpresa.Editable = False
                End If
            Next
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Before moving to another plan, saves the detail rows, then refills glfTabNovo and TrueGrid1
    ''' for the new RowIndex.
    ''' </summary>
    Public Sub trgPlanoSaude_RowChange() Handles trgPlanoSaude.RowChange
        Try

            ' Runs before glfTabNovo is reset and TrueGrid1 cleared, so the current detail rows
            ' are still present.
            Call gravaTabelaTemp()

            ReDim glfTabNovo(0)
            TrueGrid1.Clear()

            LeituraTabelaTemp()

            TrueGrid1.Refresh(0)

            glfRowIndex = trgPlanoSaude.RowIndex

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the nrFaixaEtariaDe/Ate, vlMensalidade and vlPercINSS values for the plan at
    ''' trgPlanoSaude.RowIndex into glfTabNovo and sizes TrueGrid1 to match. Records are appended
    ''' after the last element, so callers reset glfTabNovo to one slot first; the first record then
    ''' lands at index 1.
    ''' </summary>
    Private Sub LeituraTabelaTemp()
        Dim rds As DAORecordset

        ' The month field becomes the first day of that month, formatted month first for the #...#
        ' literal: a mask of mm/yyyy becomes 01/mm/yyyy, then mm/01/yyyy.
        If supCreateRecordset(
            String.Format("SELECT DISTINCT * 
                        FROM {0}
                       WHERE cdPlano     =  {1}
                         AND cdOperadora =  {2} AND dtMesAno = #{3}#", _
                            glfTabelaTemp, Val(glfTabPlano(trgPlanoSaude.RowIndex).campo1), Val(mskcdOperadora.Text), _
                             VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbSPOpenDynaset, glbPlataforma, rds) = False Then


            ' On failure glfTabNovo and TrueGrid1.Rows stay as the caller left them.
            Exit Sub
        End If

        Do While rds.EOF = False

            ' Grows the array by one and fills the new last slot, keeping slot 0 unused.
            ReDim Preserve glfTabNovo(UBound(glfTabNovo) + 1)

            glfTabNovo(UBound(glfTabNovo)).campo1 = rds.Item("nrFaixaEtariaDe").Value
            glfTabNovo(UBound(glfTabNovo)).campo2 = rds.Item("nrFaixaEtariaAte").Value
            glfTabNovo(UBound(glfTabNovo)).campo3 = rds.Item("vlMensalidade").Value
            glfTabNovo(UBound(glfTabNovo)).campo4 = rds.Item("vlPercINSS").Value
            rds.MoveNext()
        Loop
        ' Rows equals the record count only when glfTabNovo started with a single slot.
        TrueGrid1.Rows = UBound(glfTabNovo)

        rds.Close()
    End Sub
#End Region

End Class
