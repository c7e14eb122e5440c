' Handles the editing events of two grids, each of which reads and writes a shared 1-based array
' instead of holding its own data. trgPlanoSaudePerc shows glfTabPercentual, whose rows are bands
' with a "De" and an "Até" value plus percentage and minimum/maximum columns. CellValidate keeps
' these bands contiguous by pushing later rows forward, and the glfChecaPerc flag it sets blocks
' RowInsert once a band reaches 999999.99. TrueGrid1 shows glfTabNovo, which Leave saves with
' gravaTabelaTemp and reloads with LeituraTabelaTemp. In both arrays index 0 is unused, so a
' UBound6 of 0 means empty and a UBound6 of 1 means a single row.
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class clrOperadoraConvenioSaude2
Inherits SULibrary.SUControlador

   ''' <summary>
   ''' Removes the row through subExcluiLinha3; the Row argument is not passed on.
   ''' </summary>
   Public Sub trgPlanoSaudePerc_RowDelete(ByVal Row As Integer)
        Try

           subExcluiLinha3()

        Catch ex As Exception
           supTrataErro(Err, vbNullString)
        End Try
   End Sub
   ''' <summary>
   ''' Supplies cell text on demand straight from glfTabPercentual, using the grid row as the array
   ''' index, which matches because the array is 1-based like the grid. Column 1 ("De") is returned
   ''' untrimmed and columns 2 to 7 are trimmed; any other column leaves Value unchanged.
   ''' </summary>
   Public Sub trgPlanoSaudePerc_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgPlanoSaudePerc.Fetch
         Try
            Select Case col
            Case 1
               Value = glfTabPercentual(Row).campo1
            Case 2
               Value = Trim(glfTabPercentual(Row).campo2)
            Case 3
               Value = Trim(glfTabPercentual(Row).campo3)
            Case 4
               Value = Trim(glfTabPercentual(Row).campo4)
            Case 5
               Value = Trim(glfTabPercentual(Row).campo5)
            Case 6
               Value = Trim(glfTabPercentual(Row).campo6)
            Case 7
               Value = Trim(glfTabPercentual(Row).campo7)
            End Select

         Catch ex As Exception
             supTrataErro(Err, vbNullString)
         End Try
   End Sub

   Public Sub trgPlanoSaudePerc_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)
        Try

           subExcluiLinha3()

        Catch ex As Exception
           supTrataErro(Err, vbNullString)
        End Try
   End Sub


   ''' <summary>
   ''' On entering the grid, makes sure at least one row exists and that a lone row has its "De" set
   ''' to 1, so the first band always begins at 1.
   ''' </summary>
   Public Sub trgPlanoSaudePerc_Enter()
        Try


            If VB6ArrayMethods.UBound6(glfTabPercentual, 1) = 0 Then
                Call subIncluiNovaLinha3()
            End If

            If VB6ArrayMethods.UBound6(glfTabPercentual, 1) = 1 Then
                glfTabPercentual(1).campo1 = "1"
            End If

            trgPlanoSaudePerc.Refresh(0)


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
   End Sub
   ''' <summary>
   ''' Appends a band whose "De" continues one cent after the previous band's "Até". For example, a
   ''' previous Até of "1500,00" becomes "1500.00" after Replace, Val reads 1500, and the new row
   ''' gets 1500.01. The comma-to-dot Replace is needed because Val only accepts a dot as the
   ''' decimal separator and would stop at the comma.
   ''' </summary>
   Public Sub trgPlanoSaudePerc_RowInsert(ByVal Row As Integer)
        Try



            ' glfChecaPerc is set by CellValidate once a band's Até reaches 999999.99, so no band
            ' may follow that last, open-ended one.
            If glfChecaPerc Then Exit Sub

            Call subIncluiNovaLinha3()

            If VB6ArrayMethods.UBound6(glfTabPercentual, 1) > 1 Then
                ' Row is taken as the index of the newly added row, so Row - 1 is the band before
                ' it.
                glfTabPercentual(Row).campo1 = CDec(Val(Replace(glfTabPercentual(Row - 1).campo2, ",", "."))) + 0.01
            End If

            trgPlanoSaudePerc.Refresh(0)


        Catch ex As Exception
           supTrataErro(Err, vbNullString)
        End Try
   End Sub


   ''' <summary>
   ''' Re-runs the grid-level field validation when focus leaves the grid.
   ''' </summary>
   Public Sub trgPlanoSaudePerc_Leave()
        Try
            supValidaCampo(trgPlanoSaudePerc)


        Catch ex As Exception
           supTrataErro(Err, vbNullString)
        End Try
   End Sub

   ''' <summary>
   ''' Validates an edited cell and copies the accepted value into glfTabPercentual; setting Cancel
   ''' = True rejects the edit. If supValidaCampo fails, the method returns without setting Cancel
   ''' or storing anything. Column 1 is not handled here, so "De" is only ever set by code.
   ''' </summary>
   Public Sub trgPlanoSaudePerc_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPlanoSaudePerc.CellValidate
        Try
           Dim tracoAte, trabau As Short
           Dim ultimoValor As Decimal
           Dim refaz As Boolean

           If Not supValidaCampo(trgPlanoSaudePerc) Then
               Exit Sub
           End If

           refaz = False

            Select Case col

            Case 2


                ' Val returns 0 for empty or non-numeric text, so a blank Até is rejected along
                ' with a literal zero.
                If Val(Replace(Value, ",", ".")) = 0 Then
                    supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    'se alterar o primeiro campo

                    glfChecaPerc = False

                    ' The first band has its own branch because its "De" is fixed at 1. If that De
                    ' is still empty, the edit is dropped without being stored.
                    If Row = 1 Then
                       If glfTabPercentual(Row).campo1 = "" Then
                           Exit Sub
                       End If
                       'refaz os percentuais a partir da alteração
                       If VB6ArrayMethods.UBound6(glfTabPercentual, 1) > Row Then
                           'carrega o valor anterior
                           ultimoValor = Value

                           ' This loop walks each following band. When the running value passes
                           ' that band's De by more than a cent, it moves the De to one cent above
                           ' the running value. If that overtakes the band's Até, it moves Até too
                           ' and carries it forward. Example: with bands 1–100, 100.01–200 and
                           ' 200.01–300 and a new Até of 250, band 2 becomes 250.01–250.02, then
                           ' band 3's De becomes 250.03 while its Até of 300 stays.
                           For tracoAte = Row To VB6ArrayMethods.UBound6(glfTabPercentual, 1) - 1

                               'se o "De" for > que o valor da "Até" da linha anterior +0,01
                               If Val(Replace(ultimoValor, ",", ".")) > Val(Replace(glfTabPercentual(tracoAte + 1).campo1, ",", "." _
                                   )) + Val("0.01") Then

                                   'atualiza o "De"
                                   glfTabPercentual(tracoAte + 1).campo1 = CType(CDec(ultimoValor + 0.01), String)

                                   'guarda -se precisa atualizar o grid
                                   refaz = True

                                   'atualiza o "Até"
                                   If Val(Replace(glfTabPercentual(tracoAte + 1).campo1, ",", ".")) > Val(Replace(glfTabPercentual(tracoAte + 1).campo2, ",", ".")) Then
                                       glfTabPercentual(tracoAte + 1).campo2 = Val(Replace(glfTabPercentual(tracoAte + 1).campo1, ",", ".")) + CDec("0,01")
                                       ultimoValor = Val(Replace(glfTabPercentual(tracoAte + 1).campo2, ",", "."))
                                   End If
                               End If
                           Next tracoAte

                           'Se valor do "De" da linha seguinte for maior que o novo valor "Até", incrementa em 1 centavo
                           trabau = 1
                           ' After the loop, the next band's De is re-anchored to Value + 0.01
                           ' when it leaves a gap of more than 1 or equals the new Até. Example: a
                           ' Value of 250 and a next De of 300 leave a gap of 50, so that De
                           ' becomes 250.01.
                           If Val(Replace(glfTabPercentual(trabau + 1).campo1, ",", ".")) - Val(Replace(Value, ",", ".")) > 1 Then
                               glfTabPercentual(trabau + 1).campo1 = CDec(Val(Replace(Value, ",", ".")) + 0.01)
                               refaz = True
                           End If
                            'Se valor do "De" da linha seguinte for igual ao novo valor "Até"
                            If Val(Replace(glfTabPercentual(trabau + 1).campo1, ",", ".")) - Val(Replace(Value, ",", ".")) = 0 Then
                                glfTabPercentual(trabau + 1).campo1 = CDec(Val(Replace(Value, ",", ".")) + 0.01)
                                refaz = True
                            End If
                       End If

                       'carrega o valor "Até" na primeira linha
                       If Val(Replace(Value, ",", ".")) < Val(Replace(glfTabPercentual(Row).campo1, ",", ".")) Then
                           ' Reached when the new Até is below the first band's own De; the edit
                           ' is cancelled.
                           supSMsgBox("Até não pode ser menor que De (" & Value & ")", vbExclamation)
                           Cancel = True
                           Exit Sub
                       Else
                           ' Otherwise the first band's De is reset to 1, keeping it as the start
                           ' of the first band.
                           glfTabPercentual(Row).campo1 = "1"
                       End If

                   Else 'linha maior que primeira

                       'verifica as linhas anteriores e refaz "De" e "Até"
                       If VB6ArrayMethods.UBound6(glfTabPercentual, 1) > Row Then
                           'carrega o valor anterior
                           ultimoValor = Val(Replace(Value, ",", "."))

                           ' Same loop as for the first row, but ultimoValor starts as the parsed
                           ' number rather than the raw text, and the cent is added before the
                           ' CDec conversion in the comparison.
                           For tracoAte = Row To VB6ArrayMethods.UBound6(glfTabPercentual, 1) - 1

                               'se o "De" for > que o valor da "Até" da linha anterior + 0,01
                               If ultimoValor > CDec(Val(Replace(glfTabPercentual(tracoAte + 1).campo1, ",", ".")) + 0.01) Then

                                   'atualiza o "De"
                                   glfTabPercentual(tracoAte + 1).campo1 = CType(CDec(Val(Replace(ultimoValor, ",", ".")) + 0.01), String)

                                   'guarda -se precisa atualizar o grid
                                   refaz = True

                                   If Val(Replace(glfTabPercentual(tracoAte + 1).campo1, ",", ".")) > Val(Replace(glfTabPercentual(tracoAte + 1).campo2, ",", ".")) Then
                                       glfTabPercentual(tracoAte + 1).campo2 = CDec(Val(Replace(glfTabPercentual(tracoAte + 1).campo1, ",", ".")) + 0.01)
                                       ultimoValor = Val(Replace(glfTabPercentual(tracoAte + 1).campo2, ",", "."))
                                   End If
                               End If
                           Next tracoAte

                           'Se valor do "De" da linha seguinte for maior que o novo "Até", incrementa em 1 centavo
                           If Val(Replace(glfTabPercentual(Row + 1).campo1, ",", ".")) - Val(Replace(Value, ",", ".")) > 1 Then
                               ' A gap larger than 1 between the new Até and the next De is closed
                               ' to one cent.
                               glfTabPercentual(Row + 1).campo1 = CDec(Val(Replace(Value, ",", ".")) + 0.01)
                               refaz = True
                           End If

                           ' A next De equal to the new Até is likewise moved one cent past it.
                           If Val(Replace(glfTabPercentual(Row + 1).campo1, ",", ".")) - Val(Replace(Value, ",", ".")) = 0 Then
                               glfTabPercentual(Row + 1).campo1 = CDec(Val(Replace(Value, ",", ".")) + 0.01)
                               refaz = True
                           End If
                       End If

                       ' A band whose Até is below its own De is rejected with Cancel.
                       If Val(Replace(Value, ",", ".")) < Val(Replace(glfTabPercentual(Row).campo1, ",", ".")) Then
                           supSMsgBox("Até não pode ser menor que De (" & Value & ").", vbExclamation)
                           Cancel = True
                           Exit Sub
                       End If
                   End If

                   'por padrão carrega. Se algum percentual tiver trigger, acontece no evento "Leave"
                   glfTabPercentual(Row).campo2 = CDec(Val(Replace(Value, ",", ".")))


                   ' Reaching 999999.99 marks this band as the last one. RowInsert then refuses
                   ' new rows until a later nonzero edit of column 2 clears glfChecaPerc.
                   If Val(Replace(glfTabPercentual(Row).campo2, ",", ".")) >= 999999.99 Then
                       glfChecaPerc = True
                   End If
               End If

           Case 3

                ' The String Value is converted to a number for this comparison; percentages above
                ' 100 are rejected, and other values are stored as typed.
                If Value > 100 Then
                    supSMsgBox("% da Mensalidade não pode ser maior que 100% (" & Value & ").", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    glfTabPercentual(Row).campo3 = Value
                End If

            Case 4

                ' Same 100% ceiling, applied to the spouse percentage.
                If Value > 100 Then
                    supSMsgBox("% do Cônjuge não pode ser maior que 100% (" & Value & ").", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    glfTabPercentual(Row).campo4 = Value
                End If

            Case 5

                ' The minimum is checked against the stored maximum only when one is set; Val
                ' yields 0 for an empty field, which counts as no upper limit yet.
                If Val(Replace(Value, ",", ".")) > Val(Replace(glfTabPercentual(Row).campo6, ",", ".")) And Val(Replace(glfTabPercentual(Row).campo6, ",", ".")) <> 0 Then
                    supSMsgBox("Valor Mínimo não pode ser maior que Valor Máximo (" & Value & ").", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    glfTabPercentual(Row).campo5 = Value
                End If


            Case 6

                ' The maximum must not fall below the stored minimum; with no minimum, Val gives
                ' 0, so any non-negative maximum passes.
                If Val(Replace(Value, ",", ".")) < Val(Replace(glfTabPercentual(Row).campo5, ",", ".")) Then
                    supSMsgBox("Valor Máximo não pode ser menor que Valor Mínimo (" & Value & ").", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    glfTabPercentual(Row).campo6 = Value
                End If


            Case 7

                ' Same 100% ceiling, applied to the company's share.
                If Value > 100 Then
                    supSMsgBox("% de Participação da Empresa não pode ser maior que 100% (" & Value & ").", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    glfTabPercentual(Row).campo7 = Value
                End If

            End Select

            ' Redraws the edited row, and also the following row when the band boundaries were
            ' adjusted.
            trgPlanoSaudePerc.Refresh(Row)

            If refaz Then
                trgPlanoSaudePerc.Refresh(Row + 1)
            End If


        Catch ex As Exception
           supTrataErro(Err, vbNullString)
        End Try
   End Sub

   ''' <summary>
   ''' Returns -1 when the value is acceptable and 0 when it is not. A field masked "MM/YYYY" is
   ''' completed with day 01, then checked both as a date and against the 02/1753 floor; any other
   ''' non-empty field is passed to supValidaData. Example: 01/1750 becomes "01/01/1750", which
   ''' formats as 175001, below 175302, so it is rejected. An empty unmasked field passes unchecked,
   ''' and errors are not caught here.
   ''' </summary>
   Public Function ValidaData(ByVal parData) As Short
        Dim dataAux As Object
        ValidaData = -1

        If parData.Mask = "MM/YYYY" Then
            If Not VB6Methods.IsDate6("01/" & VB6Methods.Format6(parData, "00/0000", 0, 0)) Then

                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(parData)
                ValidaData = 0


            ElseIf VB6Methods.Format6("01/" & VB6Methods.Format6(parData, "00/0000", 0, 0), "yyyymm", 0, 0) < 175302 Then
                supSMsgBox("Mês/Ano não pode ser menor que 02/1753 (" & VB6Methods.Format6(parData, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(parData)
                ValidaData = 0

            End If
        ElseIf parData <> "" Then
            dataAux = parData
            If Not supValidaData(dataAux, Nothing) Then
                ValidaData = 0
            End If
        End If

   End Function


   ''' <summary>
   ''' Feeds TrueGrid1 from glfTabNovo, trimming each of the four columns, with the grid row used as
   ''' the array index.
   ''' </summary>
   Public Sub TrueGrid1_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrueGrid1.Fetch

         Try

            Select Case Col

                Case 1
                    Value = Trim(glfTabNovo(Row).campo1)
                Case 2
                    Value = Trim(glfTabNovo(Row).campo2)
                Case 3
                    Value = Trim(glfTabNovo(Row).campo3)
                Case 4
                    Value = Trim(glfTabNovo(Row).campo4)

            End Select


         Catch ex As Exception
            supTrataErro(Err, vbNullString)
         End Try

   End Sub
   ''' <summary>
   ''' Deletes the current row by shifting each later entry down one slot and shrinking the array by
   ''' one. The position comes from TrueGrid1.RowIndex rather than the Row argument, and a RowIndex
   ''' of 0 deletes nothing. Example: with three rows and RowIndex 2, entry 3 is copied into slot 2,
   ''' the array is cut to two entries and Rows is set to 2. If the array ends up empty,
   ''' subIncluiNovaLinha4 adds a fresh row.
   ''' </summary>
   Public Sub TrueGrid1_RowDelete(ByVal Row As Integer)
        Try

            Dim posic As Short

            If TrueGrid1.RowIndex > 0 Then
                For posic = TrueGrid1.RowIndex + 1 To TrueGrid1.Rows
                    glfTabNovo(posic - 1) = glfTabNovo(posic)
                Next
                ReDim Preserve glfTabNovo(VB6ArrayMethods.UBound6(glfTabNovo, 1) - 1)

                If VB6ArrayMethods.UBound6(glfTabNovo, 1) = 0 Then
                    subIncluiNovaLinha4()
                Else
                    TrueGrid1.Rows = VB6ArrayMethods.UBound6(glfTabNovo, 1)

                End If

            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
   End Sub

   ''' <summary>
   ''' Sets up TrueGrid1 according to glfTabPlano. With no plan rows, nothing happens. With a single
   ''' plan row whose campo1 is empty, glfTabNovo is emptied and the grid is cleared and made
   ''' read-only. Otherwise the grid becomes editable, a row is added if none exists, and a lone row
   ''' gets a campo1 of 0.
   ''' </summary>
   Public Sub TrueGrid1_Enter()
        Try


            If VB6ArrayMethods.UBound6(glfTabPlano, 1) = 0 Then
                Exit Sub
            End If

            If VB6ArrayMethods.UBound6(glfTabPlano, 1) = 1 And glfTabPlano(1).campo1 = "" Then
                ReDim glfTabNovo(0)
                TrueGrid1.Clear()
                TrueGrid1.Refresh(0)
                TrueGrid1.Editable = False
                Exit Sub
            End If



            TrueGrid1.Editable = True

            If VB6ArrayMethods.UBound6(glfTabNovo, 1) = 0 Then
                Call subIncluiNovaLinha4()
            End If

            If VB6ArrayMethods.UBound6(glfTabNovo, 1) = 1 Then
                glfTabNovo(1).campo1 = "0"
            End If

            TrueGrid1.Refresh(0)


        Catch ex As Exception
           supTrataErro(Err, vbNullString)
        End Try
   End Sub

   ''' <summary>
   ''' An empty glfTabNovo is first loaded with LeituraTabelaTemp; glfChecaFaixa can then still stop
   ''' the insert. The first row's campo1 is forced to 0 before subIncluiNovaLinha4 appends the new
   ''' row.
   ''' </summary>
   Public Sub TrueGrid1_RowInsert(ByVal Row As Integer)
        Try

            If VB6ArrayMethods.UBound6(glfTabNovo, 1) = 0 Then
                Call LeituraTabelaTemp()
            End If


            If glfChecaFaixa Then Exit Sub

            TrueGrid1.Editable = True

            If VB6ArrayMethods.UBound6(glfTabNovo, 1) = 1 Then
                glfTabNovo(1).campo1 = "0"
            End If

            Call subIncluiNovaLinha4()


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
   End Sub

   ''' <summary>
   ''' Order matters here: gravaTabelaTemp must save glfTabNovo before the array is emptied with
   ''' ReDim and reloaded by LeituraTabelaTemp, otherwise the grid edits would be lost. glfRowIndex
   ''' then records the current row of trgPlanoSaude.
   ''' </summary>
   Public Sub TrueGrid1_Leave()
        Try


            Call gravaTabelaTemp()
            ReDim glfTabNovo(0)
            TrueGrid1.Clear()
            Call LeituraTabelaTemp()
            TrueGrid1.Refresh(0)
            glfRowIndex = trgPlanoSaude.RowIndex


        Catch ex As Exception
           supTrataErro(Err, vbNullString)
        End Try
   End Sub


End Class
