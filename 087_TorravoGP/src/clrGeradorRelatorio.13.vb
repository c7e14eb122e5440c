' Builds one row of values from the current snapshot record (ArraySnapshot(0)), the header column
' definitions (ArrayCabecalho) and the detail column definitions (ArrayDetalhe), in that order,
' and sends it to the work database. The row shares locSQL, locComandosSQL, locUtilizarSP and
' locTabelaTemp with the rest of the class. In stored-procedure mode each row becomes an "EXEC
' SP_<locTabelaTemp>" call added to a batch, which is run once it grows past 30000 characters.
' Otherwise the row is appended to the text already held in locSqlWork, closed with a parenthesis,
' and run at once.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Public Class clrGeradorRelatorio
	Inherits SULibrary.SUControlador

   Private Sub MontaInsert()
      'MONTA O COMANDO INSERT

      If locUtilizarSP Then
         locSQL = ""
      Else
         locSQL = locSqlWork
      End If

      ' The code columns are written unquoted, while cdLotacao is a single-quoted literal with its
      ' apostrophes doubled. Every value ends with a comma, which is trimmed later.
      locSQL = locSQL & (ArraySnapshot(0).Fields.Item("cdOrganograma").Value) & ","
      locSQL = locSQL & "'" & DuplicaAspasSimples(ArraySnapshot(0).Fields.Item("cdLotacao").Value) & "',"
      locSQL = locSQL & (ArraySnapshot(0).Fields.Item("cdMatricula").Value) & ","
      locSQL = locSQL & (ArraySnapshot(0).Fields.Item("sqContrato").Value) & ","
      locSQL = locSQL & (ArraySnapshot(0).Fields.Item("cdCargo").Value) & ","

      ' The employee name is wrapped in double quotes after passing through supDuplicaAspas, which
      ' is the same treatment text columns get below.
      locSQL = locSQL & """" & SULibrary.modSULIB.supDuplicaAspas(ArraySnapshot(0).Fields.Item("nmFuncionario").Value) & ""","


      ' Two extra columns are added only when the per-person accumulation box is checked, so the
      ' number of values in the row depends on this checkbox. The admission date is written as
      ' mm/dd/yyyy in single quotes.
      If Me.chkAcumularValoresPorPessoa.Value = 1 Then
         locSQL = locSQL & (ArraySnapshot(0).Fields.Item("cdPessoa").Value) & ","
         locSQL = locSQL & "'" & DuplicaAspasSimples(CStr(VB6Methods.Format6((ArraySnapshot(0).Fields.Item("dtAdmissao").Value), "mm/dd/yyyy", 0, 0))) & "',"
      End If

      Dim x As Short

      ' Both column arrays are read from index 1, so index 0 is never used and an upper bound of 0
      ' means there are no columns.
      If VB6ArrayMethods.UBound6(ArrayCabecalho, 1) > 0 Then

         Dim locConteudoCampo As Object
         Dim locFormula As String = ""
         Dim locDependeCarregar As String

         For x = 1 To VB6ArrayMethods.UBound6(ArrayCabecalho, 1)

            If x > VB6ArrayMethods.UBound6(ArrayCabecalho, 1) Then
               Exit For
            End If

            ' A header entry with an empty table name adds no value to the row at all.
            If ArrayCabecalho(x).nmTabela <> "" Then

               If ArrayCabecalho(x).nmTabela = "Pessoa" Or ArrayCabecalho(x).nmTabela = "Funcionario" Then
                  ' A null Pessoa or Funcionario field becomes an empty string. The type rules
                  ' further down then turn that into a blank, a zero or null.
                  If Not IsNull((ArraySnapshot(0).Fields.Item(ArrayCabecalho(x).nmCampo).Value)) Then
                     locConteudoCampo = (ArraySnapshot(0).Fields.Item(ArrayCabecalho(x).nmCampo).Value)
                  Else
                     locConteudoCampo = ""
                  End If

                  locFormula = locConteudoCampo

                  ' For field code 48 the letter P is shown as "+" and N as "-". Any other value
                  ' is kept as it is.
                  If ArrayCabecalho(x).cdCampo = 48 Then
                     If locFormula = "P" Then
                        locFormula = "+"

                     ElseIf locFormula = "N" Then
                        locFormula = "-"
                     End If
                  End If

               Else

                  If ArrayCabecalho(x).nmTabela = "Verba" Then


                     ' For Verba columns, code 117 writes the code in cdVerba itself. Codes 118
                     ' and 119 look it up through Procuraverba with "D" and "A".
                     Select Case ArrayCabecalho(x).cdCampo

                        Case 117
                           locFormula = ArrayCabecalho(x).cdVerba

                        Case 118
                           locFormula = modComum.Procuraverba(ArrayCabecalho(x).cdVerba, "D")

                        Case 119
                           locFormula = modComum.Procuraverba(ArrayCabecalho(x).cdVerba, "A")

                     End Select


                  Else

                     ' For codes 371 and 206, characters 11 and 12 of dsFormula choose a month
                     ' relative to the month in mskDtAte. Code 206 yields the first day of that
                     ' month as dd/mm/yyyy, and 371 yields the month's name.
                     If ArrayCabecalho(x).cdCampo = 371 Or ArrayCabecalho(x).cdCampo = 206 Then
                        Dim TmpMesRef As Object
                        locFormula = ""
                        ' If the formula is empty, "&#" or "& #", the column stays empty.
                        If Trim(ArrayCabecalho(x).dsFormula) <> "& #" And Trim(ArrayCabecalho(x).dsFormula) <> "&#" And Trim(ArrayCabecalho(x).dsFormula) <> "" Then


                           TmpMesRef = Mid(ArrayCabecalho(x).dsFormula, 11, 2)

                           Select Case TmpMesRef
                                 ' carregando os 12 meses anteriores ao mês de referência
                              Case "99"

                                 If ArrayCabecalho(x).cdCampo = 206 Then
                                    locFormula = VB6Methods.Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0)
                                 Else
                                    ' The month names sit in 9-character slots, so month m starts
                                    ' at (m-1)*9+1. For example, month 3 gives a start of 19 and
                                    ' returns "Março    ".
                                    locFormula = Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (((VB6Methods.Format6("01/" & mskDtAte.FormattedText, "mm", 0, 0)) - 1) * 9) + 1, 9)
                                 End If

                              ' Code "97", like "99" and "98", refers to the reference month
                              ' itself.
                              Case "97", "99" 'Período de 24 meses anteriores ao mês de referência

                                 If ArrayCabecalho(x).cdCampo = 206 Then
                                    locFormula = VB6Methods.Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0)
                                 Else
                                    locFormula = Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (((VB6Methods.Format6("01/" & mskDtAte.FormattedText, "mm", 0, 0)) - 1) * 9) + 1, 9)

                                 End If

                              Case "98"  'Período de 03 meses anteriores ao mês de referência

                                 If ArrayCabecalho(x).cdCampo = 206 Then
                                    locFormula = VB6Methods.Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0)
                                 Else
                                    locFormula = Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (((VB6Methods.Format6("01/" & mskDtAte.FormattedText, "mm", 0, 0)) - 1) * 9) + 1, 9)
                                 End If

                              Case Else


                                 If Trim(ArrayCabecalho(x).dsFormula) = "& #" Then
                                    locFormula = ""
                                 Else

                                    If ArrayCabecalho(x).cdCampo = 206 Then
                                       ' The two digits are subtracted as months. For example,
                                       ' "02" gives Val("-02") = -2, so a reference month of 3
                                       ' yields the first day of month 1.
                                       locFormula = VB6VariantMethods.DateAdd6("m", Val("-" & Mid(ArrayCabecalho(x).dsFormula, 11, 2)), VB6Methods.Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0))
                                    Else

                                       locFormula = Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (((VB6Methods.Format6((VB6VariantMethods.DateAdd6("m", Val("-" & Mid(ArrayCabecalho(x).dsFormula, 11, 2)), VB6Methods.Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0))), "mm", 0, 0)) - 1) * 9) + 1, 9)
                                    End If

                                 End If

                           End Select
                        End If

                     Else
                        ' Columns from any other table get their value from BuscaConteudo, using
                        ' repetition 0 and the current calculation type and qualification.
                        locFormula = BuscaConteudo(ArrayCabecalho(x).nmTabela, ArrayCabecalho(x).nmCampo, ArrayCabecalho(x).tpCampo, ArrayCabecalho(x).nrTamanhoCampo, ArrayCabecalho(x).nrDecimaisCampo, ArrayCabecalho(x).cdVerba, ArrayCabecalho(x).cdCampo, ArrayCabecalho(x).nrSeqCampoAcumulador, ArrayCabecalho(x).vlConteudo, ArrayCabecalho(x).dsFormula, 0, ArrayCabecalho(x).nrTabelaVariavel, 0, "", "", locTipoCalculo, cboSqHabilitacao.Text, dadosSelecaoFuncionario, locDependeCarregar)

                     End If
                  End If

               End If

               ' Text types "A" and "M" are cut to nrTamanhoCampo and double-quoted, and an empty
               ' value becomes a single space.
               If ArrayCabecalho(x).tpCampo = "A" Or ArrayCabecalho(x).tpCampo = "M" Then

                  If IsNull(locFormula) Then
                     locFormula = " "
                  End If

                  If locFormula = "" Then
                     locFormula = " "
                  End If

                  locSQL = locSQL & """" & SULibrary.modSULIB.supDuplicaAspas(Mid(locFormula, 1, ArrayCabecalho(x).nrTamanhoCampo)) & ""","

               ElseIf ArrayCabecalho(x).tpCampo = "N" Or ArrayCabecalho(x).tpCampo = "d" Or ArrayCabecalho(x).tpCampo = "m" Or ArrayCabecalho(x).tpCampo = "y" Then

                  ' Types "N", "d", "m" and "y" are numeric. A null or non-numeric value becomes 0
                  ' before conversion through supConverteNumeroFormatoAmericano.
                  If IsNull(locFormula) Then
                     locFormula = "0"
                  End If

                  If Not VB6Methods.IsNumeric6(locFormula) Then
                     locFormula = "0"
                  End If

                  locSQL = locSQL & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(locFormula) & ","

               Else

                  ' Any other type is treated as a date: empty gives SQL null, and anything else
                  ' is formatted mm/dd/yyyy in single quotes.
                  If locFormula = "" Then
                     locSQL = locSQL & "null,"
                  Else
                     locSQL = locSQL & "'" & DuplicaAspasSimples(VB6Methods.Format6(locFormula, "mm/dd/yyyy", 0, 0)) & "',"
                  End If

               End If
            End If
         Next

      End If

      ' Detail columns follow the same type rules as header columns, but every value comes from
      ' BuscaConteudo.
      If VB6ArrayMethods.UBound6(ArrayDetalhe, 1) > 0 Then

         Dim locDependeCarregar As String
         Dim locFormula As String

         For x = 1 To VB6ArrayMethods.UBound6(ArrayDetalhe, 1)

            If x > VB6ArrayMethods.UBound6(ArrayDetalhe, 1) Then
               Exit For
            End If


            If ArrayDetalhe(x).nmTabela <> "" Then

               ' When locinRepeteRegistro is "D", the running repetition counter locContaRepete is
               ' passed. Otherwise the entry's own nrRepeticoes is passed.
               If locinRepeteRegistro = "D" Then

                  locFormula = BuscaConteudo(
                       ArrayDetalhe(x).nmTabela, ArrayDetalhe(x).nmCampo, ArrayDetalhe(x).tpCampo,
                       ArrayDetalhe(x).nrTamanhoCampo, ArrayDetalhe(x).nrDecimaisCampo, ArrayDetalhe(x).cdVerba, ArrayDetalhe(x).cdCampo, ArrayDetalhe(x).nrSequencia, ArrayDetalhe(x).vlConteudo, ArrayDetalhe(x).dsFormula, locContaRepete, ArrayDetalhe(x).nrTabelaVariavel, 0, "", "", locTipoCalculo, cboSqHabilitacao.Text, dadosSelecaoFuncionario, locDependeCarregar)

               Else
                  locFormula = BuscaConteudo(
                  ArrayDetalhe(x).nmTabela, ArrayDetalhe(x).nmCampo, ArrayDetalhe(x).tpCampo,
                   ArrayDetalhe(x).nrTamanhoCampo, ArrayDetalhe(x).nrDecimaisCampo, ArrayDetalhe(x).cdVerba, ArrayDetalhe(x).cdCampo, ArrayDetalhe(x).nrSequencia, ArrayDetalhe(x).vlConteudo, ArrayDetalhe(x).dsFormula, ArrayDetalhe(x).nrRepeticoes, ArrayDetalhe(x).nrTabelaVariavel, 0, "", "", locTipoCalculo, cboSqHabilitacao.Text, dadosSelecaoFuncionario, locDependeCarregar)

               End If

               If ArrayDetalhe(x).tpCampo = "A" Or ArrayDetalhe(x).tpCampo = "M" Then

                  If IsNull(locFormula) Then
                     locFormula = " "
                  End If

                  If locFormula = "" Then
                     locFormula = " "
                  End If

                  locSQL = locSQL & """" & SULibrary.modSULIB.supDuplicaAspas(Mid(locFormula, 1, ArrayDetalhe(x).nrTamanhoCampo)) & ""","

               ElseIf ArrayDetalhe(x).tpCampo = "N" Or ArrayDetalhe(x).tpCampo = "d" Or ArrayDetalhe(x).tpCampo = "m" Or ArrayDetalhe(x).tpCampo = "y" Then

                  If IsNull(locFormula) Then
                     locFormula = "0"
                  End If

                  If Not VB6Methods.IsNumeric6(locFormula) Then
                     locFormula = "0"
                  End If
                  locSQL = locSQL & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(locFormula) & ","

               Else
                  If locFormula = "" Then
                     locSQL = locSQL & "null,"
                  Else
                     locSQL = locSQL & "'" & DuplicaAspasSimples(VB6Methods.Format6(locFormula, "mm/dd/yyyy", 0, 0)) & "',"
                  End If

               End If
            End If

         Next

      End If

      ' The snapshot columns are always appended, so locSQL always ends with a comma, and dropping
      ' the last character removes it.
      locSQL = Mid(locSQL, 1, VB6Methods.Len6(locSQL) - 1)

      If locUtilizarSP Then
         If VB.Trim(locComandosSQL) <> "" Then
            ' Calls are joined with "; " so the whole batch can run in one Execute.
            locComandosSQL = locComandosSQL & "; EXEC SP_" & locTabelaTemp & " " & locSQL
         Else
            locComandosSQL = " EXEC SP_" & locTabelaTemp & " " & locSQL
         End If

         ' Once the batch passes 30000 characters it is executed on glbDataBaseWorkODBC and
         ' cleared. A smaller batch stays in locComandosSQL after this method returns.
         If VB6Methods.Len6(locComandosSQL) > 30000 Then
            glbDataBaseWorkODBC.Execute(locComandosSQL, 0)
            locComandosSQL = ""
         End If
      Else

         ' The closing parenthesis completes the value list that locSqlWork started.
         locSQL = locSQL & ")"
         If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.gdbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
         End If

      End If

   End Sub

   ''' <summary>
   ''' Converts the value to text by concatenation and doubles each single quote, so a'b becomes
   ''' a''b and can sit inside a single-quoted SQL literal.
   ''' </summary>
   Private Function DuplicaAspasSimples(ByVal valor As Object) As String
      Return Replace("" & valor, "'", "''")
   End Function
End Class
