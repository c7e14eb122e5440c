' Fills a temporary work table and drives the break totals of a report generator. For each report
' record, AccessMontaInsert issues one UPDATE per configured header column and then one per detail
' column, against the row whose NroReg matches, formatting each value by its type code. The break
' routines compare the current row of ArraySnapshot or snpControleQuebra with values kept from the
' previous row. When they differ, they roll each level's accumulators into its parent in
' locTabNiveis, print the totals, reset the level and set locSaltarDePagina to ask for a page
' jump. Analisar_Quebra_De_CampoFIM closes every open field break after the last record.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeradorRelatorio
    Inherits SUControlador

    'Controle de quebra do geraodor de relatório

    Public WithEvents mskDtAte As SUControls.ISUMask
    ''' <summary>
    ''' Its Text is passed on to every BuscaConteudo call made while filling the work table.
    ''' </summary>
    Public WithEvents cboSqHabilitacao As SUControls.ISUComboBox
    ''' <summary>
    ''' A non-empty Text sends cargo totals through ImprimeLinha; an empty one sends them through
    ''' supImprimeLinha.
    ''' </summary>
    Public WithEvents txtdsArquivo As SUControls.ISUMask

    ''' <summary>
    ''' Writes the values of record PNroReg into the work table with one UPDATE per column, header
    ''' columns (prefix "c") first and detail columns (prefix "d") after. Only UPDATE is issued, so
    ''' the row with that NroReg must already exist.
    ''' </summary>
    Private Sub AccessMontaInsert(ByVal PNroReg As Double)

        Dim vlrConteudo As String = ""
        Dim z As String
        ' The arrays are used from index 1, so a bound of 0 means there is nothing to write.
        If UBound6(ArrayCabecalho, 1) > 0 Then

            For x = 1 To UBound6(ArrayCabecalho, 1)

                ' Entries with an empty table name produce no update at all.
                If ArrayCabecalho(x).nmTabela <> "" Then

                    locSQL = "Update " & locTabelaTemp & " Set "

                    ' The column name joins the prefix, the array position, the table name and the
                    ' field code, cut to 30 characters. For example, x=3, table "Pessoa" and code
                    ' 12 give "c3Pessoa12". The position keeps two entries for the same field
                    ' apart, until truncation.
                    locSQL = locSQL & Mid$("c" & CStr(x) & ArrayCabecalho(x).nmTabela & CStr(ArrayCabecalho(x).cdCampo), 1, 30) & " = "


                    ' Person and employee fields are read straight from the current snapshot row,
                    ' with null turned into an empty string.
                    If ArrayCabecalho(x).nmTabela = "Pessoa" Or ArrayCabecalho(x).nmTabela = "Funcionario" Then
                        vlrConteudo = CStr(If(IsNull(ArraySnapshot(0).Fields(ArrayCabecalho(x).nmCampo).Value), "", ArraySnapshot(0).Fields(ArrayCabecalho(x).nmCampo).Value))

                    Else

                        If ArrayCabecalho(x).nmTabela = "Verba" Then
                            ' Verba entries with field codes 117, 118 and 119 give the verba code
                            ' itself, the Procuraverba lookup with "D", or the lookup with "A";
                            ' any other code leaves the previous value in vlrConteudo.
                            Select Case ArrayCabecalho(x).cdCampo
                                Case 117
                                    vlrConteudo = CStr(ArrayCabecalho(x).cdVerba)
                                Case 118
                                    vlrConteudo = Procuraverba(CStr(ArrayCabecalho(x).cdVerba), "D")
                                Case 119
                                    vlrConteudo = Procuraverba(CStr(ArrayCabecalho(x).cdVerba), "A")
                            End Select
                        Else

                            ' Fields 371 and 206 are derived from the month typed in mskDtAte
                            ' rather than read. The 206 branches yield a date and the 371 branches
                            ' yield a month name.
                            If ArrayCabecalho(x).cdCampo = 371 Or ArrayCabecalho(x).cdCampo = 206 Then
                                vlrConteudo = ""
                                ' The formulas "& #", "&#" and blank leave the value empty.
                                If Trim$(ArrayCabecalho(x).dsFormula) <> "& #" And Trim$(ArrayCabecalho(x).dsFormula) <> "&#" And Trim$(ArrayCabecalho(x).dsFormula) <> "" Then
                                    ' Characters 11-12 of the formula decide which month is used.
                                    z = Mid$(ArrayCabecalho(x).dsFormula, 11, 2)
                                    ' "97", "98" and "99" all use the month of mskDtAte itself.
                                    ' Any other two digits are read as a number of months to go
                                    ' back.
                                    Select Case z
                                        Case "99"
                                            If ArrayCabecalho(x).cdCampo = 206 Then
                                                ' Prefixing "01/" turns the month/year text into the
                                                ' first day of that month.
                                                vlrConteudo = Format6("01/" & mskDtAte.Text, "dd/mm/yyyy", 0, 0)
                                            Else
                                                ' The month names are padded to nine characters, so
                                                ' month m starts at (m-1)*9+1. Month 03 starts at 19
                                                ' and gives "Março" with trailing spaces.
                                                vlrConteudo = Mid$("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (CDbl(Format6("01/" & mskDtAte.Text, "mm", 0, 0)) - 1) * 9 + 1, 9)
                                            End If
                                        Case "97"
                                            If ArrayCabecalho(x).cdCampo = 206 Then
                                                vlrConteudo = Format6("01/" & mskDtAte.Text, "dd/mm/yyyy", 0, 0)
                                            Else
                                                vlrConteudo = Mid$("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (CDbl(Format6("01/" & mskDtAte.Text, "mm", 0, 0)) - 1) * 9 + 1, 9)
                                            End If
                                        Case "98"
                                            If ArrayCabecalho(x).cdCampo = 206 Then
                                                vlrConteudo = Format6("01/" & mskDtAte.Text, "dd/mm/yyyy", 0, 0)
                                            Else
                                                vlrConteudo = Mid$("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (CDbl(Format6("01/" & mskDtAte.Text, "mm", 0, 0)) - 1) * 9 + 1, 9)
                                            End If
                                        Case Else
                                            If Trim$(ArrayCabecalho(x).dsFormula) = "& #" Then
                                                vlrConteudo = ""
                                            Else
                                                If ArrayCabecalho(x).cdCampo = 206 Then
                                                    ' For example, characters "02" give Val("-02") = -2,
                                                    ' so month 05 in mskDtAte becomes the first day of
                                                    ' month 03.
                                                    vlrConteudo = CStr(DateAdd6("m", Val("-" & Mid$(ArrayCabecalho(x).dsFormula, 11, 2)), Format6("01/" & mskDtAte.Text, "dd/mm/yyyy", 0, 0)))
                                                Else
                                                    ' This is the same nine-character lookup, applied to
                                                    ' the shifted month. Month 05 with "02" returns
                                                    ' "Março" padded to nine characters.
                                                    vlrConteudo = Mid$("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (CDbl(Format6(DateAdd6("m", Val("-" & Mid$(ArrayCabecalho(x).dsFormula, 11, 2)), Format6("01/" & mskDtAte.Text, "dd/mm/yyyy", 0, 0)), "mm", 0, 0)) - 1) * 9 + 1, 9)
                                                End If
                                            End If
                                    End Select
                                End If
                            Else
                                ' Every other header field goes through BuscaConteudo with a
                                ' repetition of 0.
                                vlrConteudo = BuscaConteudo(ArrayCabecalho(x).nmTabela, ArrayCabecalho(x).nmCampo, ArrayCabecalho(x).tpCampo, ArrayCabecalho(x).nrTamanhoCampo, ArrayCabecalho(x).nrDecimaisCampo, ArrayCabecalho(x).cdVerba, ArrayCabecalho(x).cdCampo, ArrayCabecalho(x).nrSeqCampoAcumulador, ArrayCabecalho(x).vlConteudo, ArrayCabecalho(x).dsFormula, 0, ArrayCabecalho(x).nrTabelaVariavel, 0, "", "", locTipoCalculo, cboSqHabilitacao.Text, dadosSelecaoFuncionario, "")
                            End If
                        End If

                    End If
                    ' Text types turn an empty value into a single space. The value is then cut to
                    ' nrTamanhoCampo, embedded quotes are doubled, and it is wrapped in double
                    ' quotes.
                    If ArrayCabecalho(x).tpCampo = "A" Or ArrayCabecalho(x).tpCampo = "M" Then
                        If IsNull(vlrConteudo) Then vlrConteudo = " "
                        If vlrConteudo = "" Then vlrConteudo = " "
                        locSQL = locSQL & """" & supDuplicaAspas(Mid$(vlrConteudo, 1, ArrayCabecalho(x).nrTamanhoCampo)) & """"
                    Else
                        ' Numeric types write anything non-numeric as 0.
                        ' supConverteNumeroFormatoAmericano then puts the number into American
                        ' notation for the SQL text.
                        If ArrayCabecalho(x).tpCampo = "N" Or ArrayCabecalho(x).tpCampo = "d" Or ArrayCabecalho(x).tpCampo = "m" Or ArrayCabecalho(x).tpCampo = "y" Then
                            If IsNull(vlrConteudo) Then vlrConteudo = "0"
                            If Not IsNumeric6(vlrConteudo) Then vlrConteudo = "0"
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(vlrConteudo)
                        Else
                            ' Any other type is written as a date: an empty value becomes null,
                            ' otherwise a #mm/dd/yyyy# literal.
                            If vlrConteudo = "" Then
                                locSQL = locSQL & "null"
                            Else
                                locSQL = locSQL & "#" & Format6(vlrConteudo, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                        End If
                    End If

                    locSQL = locSQL & " Where NroReg = " & CStr(PNroReg)

                    ' On failure the global cancel flag is set and no more header columns are
                    ' written; columns already updated stay as written.
                    If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
                        glbRelatorioCancelado = True
                        Exit For
                    End If
                End If
            Next x
        End If

        If UBound6(ArrayDetalhe, 1) > 0 Then

            For x = 1 To UBound6(ArrayDetalhe, 1)

                If ArrayDetalhe(x).nmTabela <> "" Then

                    locSQL = "Update " & locTabelaTemp & " Set "

                    locSQL = locSQL & Mid$("d" & CStr(x) & ArrayDetalhe(x).nmTabela & CStr(ArrayDetalhe(x).cdCampo), 1, 30) & " = "

                    ' With "D" the running counter locContaRepete is passed as the repetition.
                    ' Otherwise the line's configured nrRepeticoes is passed.
                    If locinRepeteRegistro = "D" Then
                        vlrConteudo = BuscaConteudo(ArrayDetalhe(x).nmTabela, ArrayDetalhe(x).nmCampo, ArrayDetalhe(x).tpCampo, ArrayDetalhe(x).nrTamanhoCampo, ArrayDetalhe(x).nrDecimaisCampo, ArrayDetalhe(x).cdVerba, ArrayDetalhe(x).cdCampo, ArrayDetalhe(x).nrSequencia, ArrayDetalhe(x).vlConteudo, ArrayDetalhe(x).dsFormula, locContaRepete, ArrayDetalhe(x).nrTabelaVariavel, 0, "", "", locTipoCalculo, cboSqHabilitacao.Text, dadosSelecaoFuncionario, "")
                    Else
                        vlrConteudo = BuscaConteudo(ArrayDetalhe(x).nmTabela, ArrayDetalhe(x).nmCampo, ArrayDetalhe(x).tpCampo, ArrayDetalhe(x).nrTamanhoCampo, ArrayDetalhe(x).nrDecimaisCampo, ArrayDetalhe(x).cdVerba, ArrayDetalhe(x).cdCampo, ArrayDetalhe(x).nrSequencia, ArrayDetalhe(x).vlConteudo, ArrayDetalhe(x).dsFormula, ArrayDetalhe(x).nrRepeticoes, ArrayDetalhe(x).nrTabelaVariavel, 0, "", "", locTipoCalculo, cboSqHabilitacao.Text, dadosSelecaoFuncionario, "")
                    End If

                    ' Detail values follow the same type rules as the header values above.
                    If ArrayDetalhe(x).tpCampo = "A" Or ArrayDetalhe(x).tpCampo = "M" Then
                        If IsNull(vlrConteudo) Then vlrConteudo = " "
                        If vlrConteudo = "" Then vlrConteudo = " "
                        locSQL = locSQL & """" & supDuplicaAspas(Mid$(vlrConteudo, 1, ArrayDetalhe(x).nrTamanhoCampo)) & """"
                    Else
                        If ArrayDetalhe(x).tpCampo = "N" Or ArrayDetalhe(x).tpCampo = "d" Or ArrayDetalhe(x).tpCampo = "m" Or ArrayDetalhe(x).tpCampo = "y" Then
                            If IsNull(vlrConteudo) Then vlrConteudo = "0"
                            If Not IsNumeric6(vlrConteudo) Then vlrConteudo = "0"
                            locSQL = locSQL & supConverteNumeroFormatoAmericano(vlrConteudo)
                        Else
                            If vlrConteudo = "" Then
                                locSQL = locSQL & "null"
                            Else
                                locSQL = locSQL & "#" & Format6(vlrConteudo, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                        End If
                    End If

                    locSQL = locSQL & " Where NroReg = " & CStr(PNroReg)

                    ' A failed detail update sets the cancel flag and stops the detail loop.
                    If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
                        glbRelatorioCancelado = True
                        Exit For
                    End If
                End If
            Next x
        End If
    End Sub

    ''' <summary>
    ''' Closes field breaks when a configured break field changes value in the current snapshot row.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Campo(ByVal NivelLido As Object)
        Dim x As Short
        Dim locPrimeiroNivel As Short
        Dim locLoopUsuario As Short
        Dim locNivel As Short
        locPrimeiroNivel = 0
        ' Keeps the first active level, scanning from 1, whose field campo3 in the current row
        ' differs from the remembered campo2. A result of 0 means no break.
        For x = 1 To UBound6(ArrayQuebraCampo, 1)

            If ArrayQuebraCampo(x).campo1 <> "" Then
                If ArraySnapshot(0).Fields(ArrayQuebraCampo(x).campo3).Value <> ArrayQuebraCampo(x).campo2 Then
                    locPrimeiroNivel = x
                    Exit For
                End If
            End If

        Next x


        If locPrimeiroNivel > 0 Then

            ' Walks from the deepest level back to the first changed one, so inner totals print
            ' before outer ones. The test uses the first changed level's entry, which is only
            ' updated on the last pass, so every level in this range is processed.
            For x = UBound6(ArrayQuebraCampo, 1) To locPrimeiroNivel Step -1

                If ArrayQuebraCampo(x).campo1 <> "" Then

                    If ArraySnapshot(0).Fields(ArrayQuebraCampo(locPrimeiroNivel).campo3).Value <> ArrayQuebraCampo(locPrimeiroNivel).campo2 Then

                        locNroSequencialParcial = 0
                        ' Every processed level restarts the partial sequence, but only the
                        ' outermost changed level asks for a page jump.
                        If x = locPrimeiroNivel Then locSaltarDePagina = True

                        ' Stores the new value so the next row is compared against it.
                        ArrayQuebraCampo(x).campo2 = ArraySnapshot(0).Fields(ArrayQuebraCampo(x).campo3).Value
                        If locTotalizaPorCampo Then
                            Call SomaQuebraCampo(x)
                        Else
                            ' Without per-field totals, locTabNiveis is rolled up from NivelLido
                            ' down to 1. Each level's valor1, valor2, reglidos and Valor array are
                            ' added into the level above before it is printed and reset. Level 0
                            ' is printed but added nowhere.
                            For locNivel = NivelLido To 1 Step -1
                                If locNivel > 0 Then
                                    locTabNiveis(locNivel - 1).valor1 = locTabNiveis(locNivel - 1).valor1 + locTabNiveis(locNivel).valor1
                                    locTabNiveis(locNivel - 1).valor2 = locTabNiveis(locNivel - 1).valor2 + locTabNiveis(locNivel).valor2
                                    locTabNiveis(locNivel - 1).reglidos = locTabNiveis(locNivel - 1).reglidos + locTabNiveis(locNivel).reglidos

                                    For locLoopUsuario = 1 To UBound6(locTabNiveis(locNivel - 1).Valor, 1)
                                        locTabNiveis(locNivel - 1).Valor(locLoopUsuario) = locTabNiveis(locNivel - 1).Valor(locLoopUsuario) + locTabNiveis(locNivel).Valor(locLoopUsuario)
                                    Next
                                End If
                                Call Imprimir_Totais_Por_Nivel(locNivel)
                                If locNivel > NivelLido Then
                                    Call Inicializar_Array_De_NiveisCampo(locNivel, True)
                                Else
                                    Call Inicializar_Array_De_NiveisCampo(locNivel, False)
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' At the end of the data, every active field break from the last index down to 0 is totaled,
    ''' each with a page jump requested.
    ''' </summary>
    Private Sub Analisar_Quebra_De_CampoFIM()
        Dim x As Short

        For x = UBound6(ArrayQuebraCampo, 1) To 0 Step -1
            If ArrayQuebraCampo(x).campo1 <> "" Then
                locSaltarDePagina = True
                Call SomaQuebraCampo(x)
            End If
        Next
    End Sub
    ''' <summary>
    ''' When the cargo changes, prints the head count of the previous cargo if it had any, decides
    ''' on a page jump, and starts counting the new cargo from zero.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                If txtdsArquivo.Text <> "" Then
                    Call ImprimeLinha("", True)
                Else
                    supImprimeLinha("", "")
                End If
                locImprimeTotal = 0
                If txtdsArquivo.Text <> "" Then
                    Call ImprimeLinha("                   Total do Cargo ", False)
                    ' The count sits after 61 spaces, and "@@@@" right-aligns it in four
                    ' characters, so 7 prints as "   7".
                    Call ImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), False)
                Else
                    supImprimeLinha("                   Total do Cargo ", "<CR>")
                    supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
                End If
            End If

            ' Jumps when the control row's level is at or above the configured nrNivelSaltoPagina,
            ' or when per-cargo jumps are enabled. No jump is requested if a page was just jumped,
            ' as shown by glbSaltouPagina.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            ' Resetting here means the total printed next time covers only the new cargo.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Keeps locTabNiveis as a stack of open levels whose top is locIndNivel, and closes levels as
    ''' the lotação hierarchy of snpControleQuebra moves.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim locNivel As Short

        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
            locSaltarDePagina = True
        End If
        ' A deeper level opens a new slot on top without printing anything.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
        Else
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then
                ' At the same level, a different cdLotacao closes the current slot into its parent
                ' and reuses it.
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                    locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + locTabNiveis(locIndNivel).valor1
                    locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + locTabNiveis(locIndNivel).valor2
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos

                    For x = 1 To UBound6(locTabNiveis(locIndNivel - 1).Valor, 1)
                        locTabNiveis(locIndNivel - 1).Valor(x) = locTabNiveis(locIndNivel - 1).Valor(x) + locTabNiveis(locIndNivel).Valor(x)
                    Next

                    Call Imprimir_Totais_Por_Nivel(locIndNivel)

                    Call Inicializar_Array_De_Niveis(locIndNivel, False)
                End If
            Else
                ' A shallower level closes every slot from the top down to NivelLido. Each one is
                ' added into its parent, printed and reset.
                For locNivel = locIndNivel To NivelLido Step -1
                    If locNivel > 0 Then
                        locTabNiveis(locNivel - 1).valor1 = locTabNiveis(locNivel - 1).valor1 + locTabNiveis(locNivel).valor1
                        locTabNiveis(locNivel - 1).valor2 = locTabNiveis(locNivel - 1).valor2 + locTabNiveis(locNivel).valor2
                        locTabNiveis(locNivel - 1).reglidos = locTabNiveis(locNivel - 1).reglidos + locTabNiveis(locNivel).reglidos

                        For x = 1 To UBound6(locTabNiveis(locNivel - 1).Valor, 1)
                            locTabNiveis(locNivel - 1).Valor(x) = locTabNiveis(locNivel - 1).Valor(x) + locTabNiveis(locNivel).Valor(x)
                        Next
                    End If
                    Call Imprimir_Totais_Por_Nivel(locNivel)
                    ' Levels deeper than the one read are reset with True; the level read itself
                    ' is reset with False.
                    Call Inicializar_Array_De_Niveis(locNivel, (locNivel > NivelLido))
                Next
                ' After the Step -1 loop, locNivel equals NivelLido-1. For example, with
                ' locIndNivel 3 and NivelLido 1, levels 3, 2 and 1 are closed, locNivel ends at 0
                ' and the top becomes 1. With NivelLido 0 the loop ends at -1 and the top becomes
                ' 0.
                locIndNivel = If(locNivel >= 0, locNivel + 1, 0)
            End If
        End If
    End Sub

    '16/03/2010 - Alterada Array ArrayDetalhe para ArrayDetalhe(x).nrRepeticoes no processo
    '             de impressão, pois o mesmo estava repetendo a mesma quantidade de registros
    '             parametrizados na configuração de cada linha.

End Class
