' Prints a vacation report that lists, for each employee the query selects, every acquisition
' period with its entitlement, lost days, balance and any concession lines. Employees are grouped
' under lotação levels and, if chosen, under job positions (cargo). sbbButtonBar_Imprime builds
' the main employee query from the form options. It then walks that query in step with a second
' recordset of lotações ordered by code, and calls Analisar_Quebra_De_Nivel and
' Analisar_Quebra_De_Cargo to print headings and subtotals whenever the lotação prefix or the
' cargo changes. For each employee row it fills the class-level LocPeriodos array from
' PeriodoAquisicao and PeriodoConcessao, reorders it with ClassificaArray and prints it in fixed
' columns. The level stack, the page-break flags and the previous matrícula live in fields shared
' by these methods, so the methods only work in the order the print routine calls them.
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary
Imports SULibrary.SUExtension
Imports SUControls
Imports SUControls.extensions
Imports VBLibrary

Public Class clrMapaFerias
    Inherits SUControlador

    ''' <summary>
    ''' Selection parameters filled by the selection screen in cmdSeleciona_Click and read by every
    ''' query and break routine here: organograma, totalling and page-break levels, cargo options,
    ''' date range and ordering.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Cursor over the lotações of the chosen organograma, ordered by code. The print loop moves it
    ''' forward until its code prefix matches the current employee's lotação, and the break routines
    ''' read its nrNivel, cdLotacao and nmLotacao at that position.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Stack of open lotação levels, indexed by level number. Slot 0 holds the grand total and slot
    ''' N the lotação open at level N, with its printable name and its record count.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open slot in locTabNiveis. The final level break of each print sets it
    ''' back to 0, which is the value the first break of the next print expects.
    ''' </summary>
    Dim locIndNivel As Short
    Dim LocNrPeriodoAquisicao As Short
    ''' <summary>
    ''' Edit mask for the lotação codes of the organograma, loaded before printing and applied when
    ''' a level name is built.
    ''' </summary>
    Dim locMascara As String = ""
    ''' <summary>
    ''' Set after each employee's detail lines are printed, so that the next level total is preceded
    ''' by one blank line. It is cleared once that line is printed.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Forces the lotação and cargo headings to be printed before the next employee. Set after a
    ''' page break and after a printed level total.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Main employee recordset built in sbbButtonBar_Imprime and read row by row throughout the
    ''' print. It is closed at the end of that routine and again on unload.
    ''' </summary>
    Dim SnpRelatorio As DAORecordset
    Dim locMensagem As String = ""
    Dim LocDtvenc As String = ""
    Dim snpPeriodo As DAORecordset
    Dim snpPeriodoConcessao As DAORecordset
    Dim locData As String = ""
    Dim locDataFinal As String = ""
    ''' <summary>
    ''' Months added to the end of an acquisition period to get its limit date. Set from
    ''' qtMesesConcessao when a specific tipo de férias is validated.
    ''' </summary>
    Dim LocQtMesesAquisicao As Short
    Dim LocImprimiuConcessao As Short
    ''' <summary>
    ''' Rows for the current employee's printout, used from index 1. Slot 0 stays blank and acts as
    ''' the previous row when the first row is tested for a separator. Each acquisition period gives
    ''' one row, plus one more row for each extra concession it has.
    ''' </summary>
    Dim LocPeriodos() As Torravo.GP.typQualquer
    ''' <summary>
    ''' Scratch array that ClassificaPeriodos uses to rebuild LocPeriodos in period-code order.
    ''' </summary>
    Dim locPeriodosAux() As Torravo.GP.typQualquer
    ''' <summary>
    ''' Matrícula and contract of the employee whose name line was printed last. A change in either
    ''' one prints a new name line.
    ''' </summary>
    Dim LocCdMatriculaAux As Integer
    Dim LocSqContratoAux As Short
    ''' <summary>
    ''' Non-zero until the first employee's name line is printed. This makes the first employee
    ''' always get a name line and never a page break before it.
    ''' </summary>
    Dim locprivez As Short
    ''' <summary>
    ''' Cargo of the group being printed; it is 0 before the first row.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Amount printed as the cargo total. A total line is printed only when this is above zero.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Requests a form feed before the next employee. The break routines set it, and the print loop
    ''' honours it only when lotação grouping is active.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total has been printed, so that the next employee printed without a page
    ''' break shows the new cargo name.
    ''' </summary>
    Dim locQuebrouCargo As Short
    Dim ArrayAnterior() As Torravo.GP.typQualquer 'ARRAY ANTERIOR
    ''' <summary>
    ''' One-row swap buffer, using slot 1, that ClassificaArray fills and empties through the Move*
    ''' helpers.
    ''' </summary>
    Dim ArrayWork() As Torravo.GP.typQualquer
    ''' <summary>
    ''' Builds a comma-separated list of every CdTipoFerias in InstalacaoFerias, used in the IN
    ''' (...) clause when no specific tipo is chosen. Example: codes 1, 2 and 5 give "1,2,5". The
    ''' result is an empty string when the query fails or the table has no rows.
    ''' </summary>
    Private Function funMontaSQLInCdTpFerias() As String
        Dim snpTpFerias As DAORecordset
        Dim locListaCodigos As String = ""

        glbSQL = "SELECT CdTipoFerias FROM InstalacaoFerias"

        funMontaSQLInCdTpFerias = ""
        If supCreateRecordset(glbSQL, 0, _
                               glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, _
                               glbPlataforma, snpTpFerias) = SUCESSO Then
            If Not snpTpFerias.EOF Then
                While Not snpTpFerias.EOF
                    locListaCodigos = locListaCodigos & snpTpFerias("cdTipoFerias").Value & ","
                    snpTpFerias.MoveNext()
                End While

                ' Drops the comma appended after the last code. This line is reached only when at
                ' least one code was read, so the string is at least two characters long.
                locListaCodigos = Mid(locListaCodigos, 1, VB6Methods.Len6(locListaCodigos) - 1)
            End If

            funMontaSQLInCdTpFerias = locListaCodigos
        End If
    End Function
    ''' <summary>
    ''' When the cargo read differs from the previous one, prints the previous cargo's total and
    ''' resets the cargo state. It is called with cargo 0 at the end of the print to flush the last
    ''' group. It also requests a page break when the lotação cursor's level is at or above the
    ''' page-break level, or when every cargo must start a new page, unless a page was just started.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        Dim locReioPoe As String
        If locCdCargoAnterior <> CargoLido Then
            ' A total is printed only for a group with a positive amount, so the first call of a
            ' run, where the previous cargo is 0, prints nothing.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = Verdadeiro
                locReioPoe = ""
                supImprimeLinha(locReioPoe, "")
                locImprimeTotal = 0
                locReioPoe = "                   " & _
                            "Total do Cargo "
                supImprimeLinha(locReioPoe, "<CR>")
                ' The quantity starts after 61 spaces, at column 62, and the "@@@@" format pads it
                ' to four characters.
                locReioPoe = VB6Methods.String6(61, " ") & _
                "Quantidade ==> " & _
                VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(locReioPoe, "")
            End If
            ' snpControleQuebra must be positioned on a row here, because this test reads its
            ' nrNivel.
            If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then locSaltarDePagina = Verdadeiro
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Keeps locTabNiveis in step with the lotação level just read, and prints subtotals as
    ''' branches of the tree close. A deeper level opens and loads a new slot. The same level with a
    ''' different lotação rolls the open slot into its parent, prints it and reloads it. A shallower
    ''' level unwinds every slot from the deepest down to the level read.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim locIndAux As Short

        ' Going deeper, e.g. level 1 open and nrNivel 2 read: locIndNivel becomes 2 and slot 2 is
        ' loaded from the current lotação, without printing anything.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Call Inicializar_Array_De_Niveis(locIndNivel, 0)
        Else
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then 'Valida....
                'validar se mudou lotação, pois esta mudando de trilha....
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra!cdLotacao.Value Then
                    ' Sibling lotação at the same level: the finished lotação's value and record
                    ' count are added to its parent before it is printed and overwritten.
                    locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + _
                                                                        locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + _
                                                                        locTabNiveis(locIndNivel).reglidos

                    Call Imprimir_Totais_Por_Nivel(locIndNivel)

                    Call Inicializar_Array_De_Niveis(locIndNivel, 0)
                End If
            Else
                ' Unwinding, e.g. locIndNivel 3 with level 1 read: slots 3 and 2 are merged
                ' upward, printed and cleared. Slot 1 is merged into slot 0, printed and reloaded.
                ' When level 0 is read, the loop also prints slot 0, the grand total.
                For locIndAux = locIndNivel To NivelLido Step -1
                    ' Slot 0 has no parent, so nothing is added upward when the loop reaches it.
                    If locIndAux > 0 Then
                        locTabNiveis(locIndAux - 1).ValAtu = locTabNiveis(locIndAux - 1).ValAtu + _
                                                            locTabNiveis(locIndAux).ValAtu
                        locTabNiveis(locIndAux - 1).reglidos = locTabNiveis(locIndAux - 1).reglidos + _
                                                            locTabNiveis(locIndAux).reglidos
                    End If
                    Call Imprimir_Totais_Por_Nivel(locIndAux)


                    ' Slots below the level read are emptied, and the slot at that level is loaded
                    ' from the current snpControleQuebra row.
                    If locIndAux > NivelLido Then
                        Call Inicializar_Array_De_Niveis(locIndAux, -1)
                    Else
                        Call Inicializar_Array_De_Niveis(locIndAux, 0)
                    End If
                Next locIndAux
                ' After a Step -1 loop, locIndAux ends one below NivelLido, so locIndNivel goes
                ' back to NivelLido. Example: NivelLido 1 leaves locIndAux at 0 and locIndNivel at
                ' 1; NivelLido 0 leaves -1 and locIndNivel 0.
                locIndNivel = If(locIndAux >= 0, locIndAux + 1, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reorders LocPeriodos by campo1, the YYYYMM of the concession start, in one left-to-right
    ''' pass that swaps neighbouring rows when the first holds the larger value. Example: values 30,
    ''' 10, 50 become 10, 30, 50. Scanning stops at the first row whose campo1 is blank.
    ''' </summary>
    Private Sub ClassificaArray()
        Dim LocIndice1 As Short
        Dim LocIndVazio As Short

        ' Slot 1 of ArrayWork holds the row in transit during the three-step swap below.
        ReDim ArrayWork(1)

        ' An upper bound of 0 means only the blank slot 0 exists, so there is nothing to order.
        If VB6ArrayMethods.UBound6(LocPeriodos, 1) <> 0 Then
            'EFETUA MÉTODO DA BOLHA PARA CLASSIFICAR E DEIXAR POR ÚLTIMO O NOME QUE ESTÁ VAZIO
            For LocIndice1 = 1 To VB6ArrayMethods.UBound6(LocPeriodos, 1)
                LocIndVazio = Falso
                If Trim(LocPeriodos(LocIndice1).campo1) = "" Then Exit For
                If LocIndice1 < VB6ArrayMethods.UBound6(LocPeriodos, 1) Then
                    ' The right-hand operand is a bare number, so it counts as true whenever the
                    ' next row's value is non-zero. A pair is compared only when both values are
                    ' non-zero.
                    If Val(LocPeriodos(LocIndice1).campo1) > 0 And Val(LocPeriodos(LocIndice1 + 1).campo1) Then
                        If Val(LocPeriodos(LocIndice1).campo1) > Val(LocPeriodos(LocIndice1 + 1).campo1) Then
                            LocIndVazio = Verdadeiro
                        End If
                    End If
                End If

                ' The swap runs in three steps: row i goes to the buffer, row i+1 moves into row
                ' i, and the buffer goes into row i+1.
                If LocIndVazio Then
                    LocIndVazio = Falso
                    MoveArrayWork(LocIndice1)
                    MoveArrayArray(LocIndice1, LocIndice1 + 1)
                    MoveWorkArray(LocIndice1 + 1)
                End If
            Next LocIndice1
        End If
    End Sub
    ''' <summary>
    ''' Copies the campo fields of LocPeriodos(x) into ArrayWork(1), the swap buffer.
    ''' </summary>
    Private Sub MoveArrayWork(ByVal x As Short)
        ArrayWork(1).campo1 = LocPeriodos(x).campo1
        ArrayWork(1).campo2 = LocPeriodos(x).campo2
        ArrayWork(1).campo3 = LocPeriodos(x).campo3
        ArrayWork(1).campo4 = LocPeriodos(x).campo4
        ArrayWork(1).campo5 = LocPeriodos(x).campo5
        ArrayWork(1).campo6 = LocPeriodos(x).campo6
        ArrayWork(1).campo7 = LocPeriodos(x).campo7
        ArrayWork(1).campo8 = LocPeriodos(x).campo8
        ArrayWork(1).campo9 = LocPeriodos(x).campo9
        ArrayWork(1).campo10 = LocPeriodos(x).campo10
        ArrayWork(1).campo11 = LocPeriodos(x).campo11
        ArrayWork(1).campo12 = LocPeriodos(x).campo12
        ArrayWork(1).campo13 = LocPeriodos(x).campo13
        ArrayWork(1).campo14 = LocPeriodos(x).campo14
        ArrayWork(1).campo15 = LocPeriodos(x).campo15
        ArrayWork(1).campo16 = LocPeriodos(x).campo16
        ArrayWork(1).campo17 = LocPeriodos(x).campo17
    End Sub
    ''' <summary>
    ''' Writes the swap buffer back into LocPeriodos(x).
    ''' </summary>
    Private Sub MoveWorkArray(ByVal x As Short)
        LocPeriodos(x).campo1 = ArrayWork(1).campo1
        LocPeriodos(x).campo2 = ArrayWork(1).campo2
        LocPeriodos(x).campo3 = ArrayWork(1).campo3
        LocPeriodos(x).campo4 = ArrayWork(1).campo4
        LocPeriodos(x).campo5 = ArrayWork(1).campo5
        LocPeriodos(x).campo6 = ArrayWork(1).campo6
        LocPeriodos(x).campo7 = ArrayWork(1).campo7
        LocPeriodos(x).campo8 = ArrayWork(1).campo8
        LocPeriodos(x).campo9 = ArrayWork(1).campo9
        LocPeriodos(x).campo10 = ArrayWork(1).campo10
        LocPeriodos(x).campo11 = ArrayWork(1).campo11
        LocPeriodos(x).campo12 = ArrayWork(1).campo12
        LocPeriodos(x).campo13 = ArrayWork(1).campo13
        LocPeriodos(x).campo14 = ArrayWork(1).campo14
        LocPeriodos(x).campo15 = ArrayWork(1).campo15
        LocPeriodos(x).campo16 = ArrayWork(1).campo16
        LocPeriodos(x).campo17 = ArrayWork(1).campo17
    End Sub
    ''' <summary>
    ''' Overwrites row x of LocPeriodos with the fields of row Y. Row x must already be saved in the
    ''' buffer, or its contents are lost.
    ''' </summary>
    Private Sub MoveArrayArray(ByVal x As Short, ByVal Y As Short)
        LocPeriodos(x).campo1 = LocPeriodos(Y).campo1
        LocPeriodos(x).campo2 = LocPeriodos(Y).campo2
        LocPeriodos(x).campo3 = LocPeriodos(Y).campo3
        LocPeriodos(x).campo4 = LocPeriodos(Y).campo4
        LocPeriodos(x).campo5 = LocPeriodos(Y).campo5
        LocPeriodos(x).campo6 = LocPeriodos(Y).campo6
        LocPeriodos(x).campo7 = LocPeriodos(Y).campo7
        LocPeriodos(x).campo8 = LocPeriodos(Y).campo8
        LocPeriodos(x).campo9 = LocPeriodos(Y).campo9
        LocPeriodos(x).campo10 = LocPeriodos(Y).campo10
        LocPeriodos(x).campo11 = LocPeriodos(Y).campo11
        LocPeriodos(x).campo12 = LocPeriodos(Y).campo12
        LocPeriodos(x).campo13 = LocPeriodos(Y).campo13
        LocPeriodos(x).campo14 = LocPeriodos(Y).campo14
        LocPeriodos(x).campo15 = LocPeriodos(Y).campo15
        LocPeriodos(x).campo16 = LocPeriodos(Y).campo16
        LocPeriodos(x).campo17 = LocPeriodos(Y).campo17
    End Sub
    ''' <summary>
    ''' Rebuilds LocPeriodos grouped by two-digit period codes in campo1. Pass k copies, in their
    ''' current order, every row whose campo1 equals k formatted as two digits. The pass for 13 also
    ''' takes rows with a blank campo1, so those land last. Example: rows "02", "", "01" become
    ''' "01", "02", "". Rows whose campo1 matches none of these values are not copied.
    ''' </summary>
    Private Sub ClassificaPeriodos()
        Dim locSqPeriodo As Short
        Dim LocIndice1, locIndice2 As Short
        '------------CLASSIFICA PELO NUMERO DO PERIODO
        ReDim locPeriodosAux(0)
        locSqPeriodo = 1
        ' And binds tighter than Or, so the test below reads: the code equals k, or (the code is
        ' blank and k = 13).
        While locSqPeriodo <= 13
            '----ACRESCENTA O 13. PERIODO
            For LocIndice1 = 1 To VB6ArrayMethods.UBound6(LocPeriodos, 1)
                'SE A DATA DE INICIO FOR NULA ENTÃO A LINHA É VAZIA E SAI DO LOOPING
                If LocPeriodos(LocIndice1).campo1 = VB6Methods.Format6(CStr(locSqPeriodo), "00", 0, 0) Or _
                 LocPeriodos(LocIndice1).campo1 = "" And locSqPeriodo = 13 Then
                    ' Each match grows the auxiliary array by one, leaving its slot 0 empty just
                    ' as in LocPeriodos.
                    ReDim Preserve locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1) + 1)
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo1 = LocPeriodos(LocIndice1).campo1
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo2 = LocPeriodos(LocIndice1).campo2
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo3 = LocPeriodos(LocIndice1).campo3
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo4 = LocPeriodos(LocIndice1).campo4
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo5 = LocPeriodos(LocIndice1).campo5
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo6 = LocPeriodos(LocIndice1).campo6
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo7 = LocPeriodos(LocIndice1).campo7
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo8 = LocPeriodos(LocIndice1).campo8
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo9 = LocPeriodos(LocIndice1).campo9
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo10 = LocPeriodos(LocIndice1).campo10
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo11 = LocPeriodos(LocIndice1).campo11
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo12 = LocPeriodos(LocIndice1).campo12
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo13 = LocPeriodos(LocIndice1).campo13
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo14 = LocPeriodos(LocIndice1).campo14
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo15 = LocPeriodos(LocIndice1).campo15
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo16 = LocPeriodos(LocIndice1).campo16
                    locPeriodosAux(VB6ArrayMethods.UBound6(locPeriodosAux, 1)).campo17 = LocPeriodos(LocIndice1).campo17
                End If

            Next LocIndice1
            locSqPeriodo = locSqPeriodo + 1
        End While


        ' LocPeriodos is recreated with the auxiliary array's upper bound and filled from index 1,
        ' so its slot 0 is blank again.
        ReDim LocPeriodos(VB6ArrayMethods.UBound6(locPeriodosAux, 1))
        For locIndice2 = 1 To VB6ArrayMethods.UBound6(locPeriodosAux, 1)
            LocPeriodos(locIndice2).campo1 = locPeriodosAux(locIndice2).campo1
            LocPeriodos(locIndice2).campo2 = locPeriodosAux(locIndice2).campo2
            LocPeriodos(locIndice2).campo3 = locPeriodosAux(locIndice2).campo3
            LocPeriodos(locIndice2).campo4 = locPeriodosAux(locIndice2).campo4
            LocPeriodos(locIndice2).campo5 = locPeriodosAux(locIndice2).campo5
            LocPeriodos(locIndice2).campo6 = locPeriodosAux(locIndice2).campo6
            LocPeriodos(locIndice2).campo7 = locPeriodosAux(locIndice2).campo7
            LocPeriodos(locIndice2).campo8 = locPeriodosAux(locIndice2).campo8
            LocPeriodos(locIndice2).campo9 = locPeriodosAux(locIndice2).campo9
            LocPeriodos(locIndice2).campo10 = locPeriodosAux(locIndice2).campo10
            LocPeriodos(locIndice2).campo11 = locPeriodosAux(locIndice2).campo11
            LocPeriodos(locIndice2).campo12 = locPeriodosAux(locIndice2).campo12
            LocPeriodos(locIndice2).campo13 = locPeriodosAux(locIndice2).campo13
            LocPeriodos(locIndice2).campo14 = locPeriodosAux(locIndice2).campo14
            LocPeriodos(locIndice2).campo15 = locPeriodosAux(locIndice2).campo15
            LocPeriodos(locIndice2).campo16 = locPeriodosAux(locIndice2).campo16
            LocPeriodos(locIndice2).campo17 = locPeriodosAux(locIndice2).campo17
        Next locIndice2
    End Sub

#Region " Control Array Support "

    ''' <summary>
    ''' Keeps the "print all from De to Até" check box consistent with the situation combo and the
    ''' date-basis option. With the programming-date basis the box is allowed only for "Todas"
    ''' (index 1); in every case it ends unticked. With the payment-date basis it is unticked and
    ''' left enabled.
    ''' </summary>
    Public Sub CboInSituacao_Leave()
        Try

            If OptDtInicioProgramacao.Value Then
                If CboInSituacao.ListIndex = 1 Then
                    chkImpTodasDeAte.Value = 0
                    chkImpTodasDeAte.Enabled = True
                Else
                    chkImpTodasDeAte.Enabled = False
                    chkImpTodasDeAte.Value = 0
                End If
            Else
                chkImpTodasDeAte.Value = 0
                chkImpTodasDeAte.Enabled = True
            End If


        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' With the payment-date basis only "Programadas" and "Todas" are offered, so the "Não
    ''' Programadas" query branches (index 2) cannot be chosen under this option. The selection goes
    ''' back to the first item.
    ''' </summary>
    Public Sub OptDataPagamento_Click()

        Try

            CboInSituacao.Clear()
            CboInSituacao.AddItem("Programadas", -1)
            CboInSituacao.AddItem("Todas", -1)
            CboInSituacao.ListIndex = 0
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The programming-date basis brings back the third item, "Não Programadas", which selects
    ''' acquisition periods with nothing programmed.
    ''' </summary>
    Public Sub OptDtInicioProgramacao_Click()
        Try

            CboInSituacao.Clear()
            CboInSituacao.AddItem("Programadas", -1)
            CboInSituacao.AddItem("Todas", -1)
            CboInSituacao.AddItem("Não Programadas", -1)
            CboInSituacao.ListIndex = 0
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Button-bar events outside the standard set arrive here by name. Only "Seleciona" is handled,
    ''' and it opens the employee selection screen.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the InstalacaoFerias lookup and copies the chosen code into the field. The field's own
    ''' validation then fills its description.
    ''' </summary>
    Public Sub mskCdTipoFerias_ButtonClick()
        Try

            VB6Methods.DoEvents6()
            ConsultaTabela("InstalacaoFerias", "")


            If glbItemSelect <> "" Then
                mskCdTipoFerias.Text = glbItemSelect
                ' The shared selection is cleared after use, so a later lookup that is cancelled
                ' does not pick this value up again.
                glbItemSelect = VB6VariantMethods.Null6
                ' A TAB keystroke moves focus off the field once a code has been chosen.
                modRotinas.SendKeys("{TAB}", False)
            End If

            supVoltaCampo(mskCdTipoFerias)

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region " Métodos da Barra de Ação "


    ''' <summary>
    ''' Builds and prints the report, in this order: validate the form; resolve the organograma and
    ''' the grouping prefix; build the main employee query; open the lotação cursor. Then, for each
    ''' employee row, it handles level and cargo breaks, loads the acquisition periods into
    ''' LocPeriodos and prints them. Finally it closes all open levels, drops any work table and
    ''' finishes the report.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locIndex As Short
        Dim locLenlocais As Short
        Dim locIndControleImpressao As Short
        Dim snp As DAORecordset
        ' A single 132-column print line reused for every header and detail line. supMontaLinha
        ' writes each field into it at a fixed column.
        Dim locLinhaImpressao As New VB6FixedString(132)
        Dim locIndicefeb As Short
        Dim Quantidade As Integer
        ' Separator control for the period rows; -1 marks an employee's first row.
        Dim locValor As Short
        Dim locReioPoe As String
        ' Name of the employee table the queries read: "Funcionario", unless this run needs its
        ' own work table.
        Dim inLancto As Object = Nothing

        Try
            Quantidade = 0
            ' An unselected combo is treated as "Programadas", so every later ListIndex test sees
            ' 0, 1 or 2.
            If CboInSituacao.ListIndex = -1 Then
                CboInSituacao.ListIndex = 0
            End If

            ' Stops with a message when De is later than Até; equal dates are accepted.
            If VB6Methods.CDate6(mskDtDe.FormattedText) > VB6Methods.CDate6(MskDtAte.FormattedText) Then
                supSMsgBox("Data (De) não pode ser maior que data (Até).", vbExclamation + vbOKOnly)

                supVoltaCampo(sbbButtonBar)
                Exit Sub

            End If

            If mskCdTipoFerias.Description = "" Then
                supSMsgBox("Selecione um Tipo de Férias.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdTipoFerias)
                Exit Sub
            End If

            ' 0 means no organograma was chosen on the selection screen, so the main one is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            locMascara = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The grouping depth is the deeper of the totalling and page-break levels. For
            ' example, totals at level 2 and page breaks at level 3 give 3; a result of 0 turns
            ' lotação grouping off.
            locIndex = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            locLenlocais = 0
            If locIndex > 0 Then
                ' Employees are grouped by the first locLenlocais characters of their lotação
                ' code, the length of a code at the grouping depth. Lotações under the same
                ' ancestor at that level therefore share one prefix.
                locLenlocais = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locIndex))
            End If

            inLancto = "Funcionario"
            ' A work table is built when the selection ends in a month other than the reference
            ' month, or when it includes cedência or função data. Otherwise the live Funcionario
            ' table is read.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The name is made unique per run from the timer's seconds since midnight. For
                ' example, a Timer of 45296.7 formats as "045297", giving "Work045297".
                inLancto = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(inLancto, dadosSelecaoFuncionario, False, False, False)
            End If

            '-------------------------------------------------------
            '   Sql principal para seleção dos funcionários,
            '   gerando um recordset;
            '-------------------------------------------------------
            glbSQL = "SELECT" & " DISTINCT Funcionario.CdMatricula, Pessoa.NmFuncionario,"
            glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Lotacao.CdLotacao, "
            ' The start of the acquisition period is selected only with the payment-date basis.
            ' The per-employee period query further down filters on it, so each distinct start
            ' prints separately.
            If OptDataPagamento.Value = True Then
                glbSQL = glbSQL & " PeriodoConcessao.dtInicioPeriodo, "
            End If
            glbSQL = glbSQL & " Funcionario.CdCargo, Lotacao.CdLotacao "

            ' The alias x exposes the grouping prefix of the lotação code when grouping is active.
            If locIndex > 0 Then glbSQL = glbSQL & ", " & "left(Lotacao.cdLotacao, " & CStr(locLenlocais) & ") as x "
            ' Organograma codes above 100 use the break structure, where the lotação comes from
            ' TMPSELECAOMATRICULAQUEBRA instead of the employee's local.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then glbSQL = glbSQL & ", " & "cdLotacaoQuebra "   'Só na estrutura de quebra.

            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, PeriodoAquisicao"

            ' PeriodoConcessao is joined only for "Programadas", or for "Todas" combined with the
            ' payment-date basis.
            If CboInSituacao.ListIndex = 0 Then
                glbSQL = glbSQL & ", PeriodoConcessao"
            ElseIf CboInSituacao.ListIndex = 1 And OptDataPagamento.Value = True Then
                glbSQL = glbSQL & ", PeriodoConcessao"
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If
            glbSQL = glbSQL & " WHERE" & " Funcionario.CdPessoa = Pessoa.CdPessoa "
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "
            End If

            If dadosSelecaoFuncionario.inDemitidosMes <> Falso Then
                ' When employees dismissed in the month are included, an employee still appears if
                ' the rescission calculation date falls after De plus one month minus one day.
                ' Otherwise only employees with no rescission calculation date are selected.
                glbSQL = glbSQL & " AND (Funcionario.dtCalcRescisao is null OR Funcionario.dtCalcRescisao > #" & _
                                  VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, mskDtDe.FormattedText)) - 1, "mm/dd/yyyy", 0, 0) & _
                                  "#) "
            Else
                glbSQL = glbSQL & " AND Funcionario.dtCalcRescisao IS NULL "
            End If


            'Seleção PeriodoAquisicao
            glbSQL = glbSQL & " AND Funcionario.CdMatricula = PeriodoAquisicao.CdMatricula "
            glbSQL = glbSQL & " AND Funcionario.SqContrato = PeriodoAquisicao.SqContrato "
            'Filtrando pelo Tipo de Férias do cadastro de funcionario
            'e não pelo tipo de férias do período de aquisição...

            'Tipo de férias condições extras
            glbSQL = glbSQL & If(Val(mskCdTipoFerias.Text) = 0, " AND Funcionario.CdTipoFerias In (" & Me.funMontaSQLInCdTpFerias() & ")", _
                    " AND Funcionario.CdTipoFerias = " & Val(mskCdTipoFerias.Text))     'PERIODOS DE INSTALACAO DE FERIAS

            glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "

            'Seleção PeriodoConcessao
            If CboInSituacao.ListIndex = 0 And Not OptDataPagamento.Value Then
                glbSQL = glbSQL & " AND PeriodoConcessao.CdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & " AND PeriodoConcessao.SqContrato = Funcionario.sqContrato"
                glbSQL = glbSQL & " AND PeriodoConcessao.inTipoConcessao <> 'R'"           'Férias Abono Salário
                glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                glbSQL = glbSQL & " AND PeriodoAquisicao.CdMatricula = PeriodoConcessao.CdMatricula"
                glbSQL = glbSQL & " AND PeriodoAquisicao.Sqcontrato = PeriodoConcessao.SqContrato"
                glbSQL = glbSQL & " AND PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo"
            End If

            ' On the payment-date basis, for "Programadas" or "Todas", a concession qualifies when
            ' either its payment date or its payroll payment date falls between De and Até. The
            ' outer parentheses keep the Or inside this clause.
            If OptDataPagamento.Value And CboInSituacao.ListIndex < 2 Then
                glbSQL = glbSQL & " AND PeriodoConcessao.CdMatricula = Funcionario.CdMatricula"
                glbSQL = glbSQL & " AND PeriodoConcessao.Sqcontrato = Funcionario.SqContrato"
                glbSQL = glbSQL & " AND (PeriodoConcessao.DtPagamento BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " OR PeriodoConcessao.DtPgtoFolha BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            End If

            ' "Não Programadas": acquisition periods that start in the range and have no vacation
            ' or abono days programmed or calculated.
            If CboInSituacao.ListIndex = 2 Then
                glbSQL = glbSQL & " AND PeriodoAquisicao.CdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & " AND PeriodoAquisicao.Sqcontrato = Funcionario.sqContrato"
                glbSQL = glbSQL & " AND PeriodoAquisicao.DtInicioPeriodo BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND PeriodoAquisicao.nrDiasAbonoCalculadas = 0 "
                glbSQL = glbSQL & " AND PeriodoAquisicao.nrDiasFeriasProgramadas = 0 "
                glbSQL = glbSQL & " AND PeriodoAquisicao.nrDiasAbonoProgramadas = 0 "

            End If

            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
            ' The temporary break-structure table is filled before the query runs, because the
            ' query joins it filtered by the current user code and user number.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                GERATMPSELECAOMATRICULAQUEBRA(inLancto, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " AND nrUsuario =" & modComum.glbNrUsuario
            End If

            ' The selection screen's own filters are appended last in the WHERE clause.
            glbSQL = glbSQL & modSELECAO.funSQLSelecao(inLancto, dadosSelecaoFuncionario)

            '--------------------------------------------------------------------
            '   Efetua Ordenação de acordo com os parâmetros informados
            '   na Seleção;
            '--------------------------------------------------------------------
            'SE IMPRIMIR POR CARGO
            glbSQL = glbSQL & " ORDER BY "
            ' The ordering follows the break order. When cargo breaks come before lotação, cargo
            ' sorts first and the lotação prefix second. In the other sequence cargo follows the
            ' prefix. Matrícula or name sorts last.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If

            'ORGANIZAÇÃO
            If locIndex > 0 Then
                glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & CStr(locLenlocais) & "), "
            End If

            'LOTACAO
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If

            'MATRICULA OU NOME DO FUNCIONÁRIO
            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                glbSQL = glbSQL & " Pessoa.nmFuncionario "
            End If


            ' With a work table, the finished query text is passed through
            ' subTabWorkFuncionarioSubstituicao together with the work table name.
            If inLancto <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(inLancto, glbSQL)
            End If

            '-------------------------------------------------------
            '   Cria um recordset SnpRelatorio, será usado para toda
            '   a impressão, inclusive no subrelatório;
            '-------------------------------------------------------
            If supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, _
                                   glbPlataforma, SnpRelatorio) <> SUCESSO Then
                Exit Sub
            End If


            'Se o recordset não possuir nenhum registro, então sairá da
            'impressão;
            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
            Else
                '*************************** CARREGA OS NIVEIS NO ARRAY *******************
                glbSQL = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                ' Only lotações down to the grouping depth are loaded. They are ordered by code,
                ' so each parent comes before its children.
                If locIndex > 0 Then glbSQL = glbSQL & _
                    " AND Lotacao.nrNivel <= " & locIndex
                glbSQL = glbSQL & " ORDER BY Lotacao.CdLotacao"

                If supCreateRecordset(glbSQL, 0, _
                                      glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, _
                                      glbPlataforma, snpControleQuebra) <> SUCESSO Then
                    Exit Sub
                End If

                ' With no lotação to group by, the report is not opened; the employee recordset is
                ' still closed below.
                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    supSMsgBox("Não existe Lotação para classificação.", vbExclamation + vbOKOnly)
                Else

                    '--------------------------------------------------------------------
                    '   Chamda a função que fará abertura do arquivo de impressão do
                    '   relatório. SnpRelatorio.
                    '--------------------------------------------------------------------
                    'Após a abertura do arquivo é colocado uma mensagem em tela
                    'informando que o relatório está sendo aberto , logo após o arquivo
                    'estar aberto, retira-se esta mensagem e coloca-se o cursor em default
                    'novamente;
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    ' The title carries three <@...@> segments: the company name, a period
                    ' subtitle shown only for "Programadas", and the month and year of Até.
                    If supInicializaRelatorio(158, "<@" & glbNomeEmpresa & _
                                              "@><@" & If(CboInSituacao.ListIndex = 0, "Programadas no período de " & VB6Methods.Format6(mskDtDe.FormattedText, "dd/mm/yyyy", 0, 0) & _
                                              " até " & VB6Methods.Format6(MskDtAte.FormattedText, "dd/mm/yyyy", 0, 0), " ") & _
                                              "@><@" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                        ' Fresh state for the run: the first-employee flag is set, and the page
                        ' counts as just started so the column headers print before the first
                        ' employee.
                        locprivez = Verdadeiro

                        glbSaltouPagina = Verdadeiro
                        locImprimeCabecalho = Verdadeiro

                        If locIndex > 0 Then
                            ' One slot per level down to the grouping depth, plus slot 0 for the
                            ' grand total.
                            VB6ArrayMethods.Redim6(locTabNiveis, 0, locIndex)
                        Else
                            VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                        End If

                        'Nivel 0 é o total
                        locTabNiveis(0).Nivel = Falso
                        locTabNiveis(0).cdLotacao = ""
                        locTabNiveis(0).nome = "Total Geral"
                        locTabNiveis(0).ValAtu = 0
                        locTabNiveis(0).reglidos = 0

                        locCdCargoAnterior = 0
                        locVlrTotalCargo = 0
                        ' Opens the first lotação level from the cursor's first row. This relies
                        ' on locIndNivel still being 0 from the previous run or from field
                        ' initialisation.
                        Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

                        'Inicialização para quebrar cargos e níveis;
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            ' Primes the previous cargo with the first employee's cargo. Nothing
                            ' is printed, because the previous cargo total is 0.
                            Call Analisar_Quebra_De_Cargo(SnpRelatorio!cdCargo.Value)
                        End If
                        'ANTES ESTAVA FORA DO CASO QUEBRA POR CARGO.

                        While Not (SnpRelatorio.EOF)

                            ' When cargo leads the ordering, each new cargo restarts the lotação
                            ' walk. The cursor goes back to the first lotação, and every level
                            ' below 1 is closed and totalled.
                            If locCdCargoAnterior <> SnpRelatorio!cdCargo.Value Then
                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                    'VOLTAR PARA O 1o NÍVEL DA LOTAÇAO...
                                    snpControleQuebra.MoveFirst()
                                    Call Analisar_Quebra_De_Nivel(1)
                                End If
                            End If
                            ' In lotação-then-cargo order the cargo break is tested before the
                            ' lotação cursor moves; in cargo-then-lotação order it is tested
                            ' after.
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                Call Analisar_Quebra_De_Cargo(SnpRelatorio!cdCargo.Value)
                            End If


                            ' Advances the lotação cursor until its code prefix matches the
                            ' employee's, running a level break for each lotação passed so totals
                            ' print as branches close. Example: with prefix length 2 and employee
                            ' lotação "0103", the cursor stops at the first lotação beginning
                            ' "01". With grouping off (locIndex 0) the loop does not run.
                            While Not (Left(snpControleQuebra!cdLotacao.Value, locLenlocais) = Left(SnpRelatorio!cdLotacao.Value, locLenlocais) Or locIndex = 0)
                                snpControleQuebra.MoveNext()
                                Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
                            End While
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                Call Analisar_Quebra_De_Cargo(SnpRelatorio!cdCargo.Value)
                            End If

                            ' Page breaks requested by the break routines are applied only when
                            ' grouping is active. A form-feed character starts the new page and
                            ' forces the headings.
                            If locIndex > 0 Then
                                If locSaltarDePagina Then
                                    locReioPoe = VB6VariantMethods.Chr6(12)
                                    supImprimeLinha(locReioPoe, "")
                                    glbSaltouPagina = Verdadeiro
                                    locSaltarDePagina = Falso
                                    locImprimeCabecalho = Verdadeiro
                                End If
                            End If
                            ' Cancelling jumps straight to the closing totals, so the report is
                            ' still finished and any work table is still dropped.
                            If glbRelatorioCancelado Then GoTo FIM
                            ' After a page break the two column-header lines are reprinted;
                            ' otherwise a blank line separates the groups. The lotação names
                            ' follow, preceded by the cargo name when cargo leads.
                            If glbSaltouPagina Or locImprimeCabecalho Then
                                If glbSaltouPagina = Verdadeiro Then

                                    'remonta cabeçalho
                                    supMontaLinha(locLinhaImpressao, "--Período Aquisitivo---" & _
                                                    "                     Dias Direito Afastamento" & _
                                                    " --Ausência- Saldo ------Concessão-------", 132, "E", 1)
                                    supImprimeLinha(locLinhaImpressao.Value, "")
                                    supMontaLinha(locLinhaImpressao, "Início       Final       Limite  " & _
                                         "Prescrição Ferias Abono Perde Abono Perde abono         Início      Final" & _
                                         "    Férias  Abono 13S ADT", 132, "E", 1)
                                    supImprimeLinha(locLinhaImpressao.Value, "")
                                    supImprimeLinha(" ", "")

                                End If

                                'Cabeçalho
                                locImprimeCabecalho = Falso
                                If glbSaltouPagina = Falso Then
                                    supImprimeLinha("", "")
                                End If
                                glbSaltouPagina = Falso


                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then 'Sim, então quebra por cargo
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                        Call ImprimeNomeLotacoes(locIndex) 'Variação de Lotação
                                    Else
                                        Call ImprimeNomeCargo(SnpRelatorio!cdCargo.Value, SnpRelatorio!DsCargo.Value)
                                        Call ImprimeNomeLotacoes(locIndex) 'Lotação fixa

                                    End If
                                Else
                                    Call ImprimeNomeLotacoes(locIndex) 'Imprimir Nome Lotação
                                End If

                            Else
                                ' Without a new heading, a cargo change still prints the new
                                ' cargo's name once.
                                If locQuebrouCargo Then
                                    Call ImprimeNomeCargo(SnpRelatorio!cdCargo.Value, SnpRelatorio!DsCargo.Value)  'Imprimir o nome do Cargo
                                End If
                            End If

                            '******************************* INICIO PERIODOS DE INSTALACAO   *******

                            glbSQL = ""
                            ' Base query for the employee's acquisition periods. For "Programadas"
                            ' it is replaced by a join with their concessions, which ends in an
                            ' open AND that the matrícula clause completes.
                            glbSQL = glbSQL & " SELECT * FROM PeriodoAquisicao WHERE "
                            If CboInSituacao.ListIndex = 0 Then
                                'PERIODO E CONCESSAO
                                glbSQL = " SELECT DISTINCT PeriodoConcessao.CdMatricula, PeriodoAquisicao.* "
                                glbSQL = glbSQL & " FROM PeriodoAquisicao, PeriodoConcessao"
                                glbSQL = glbSQL & " WHERE (PeriodoAquisicao.CdMatricula = PeriodoConcessao.CdMatricula"
                                glbSQL = glbSQL & " AND   PeriodoAquisicao.SqContrato = PeriodoConcessao.SqContrato)"
                                glbSQL = glbSQL & " AND   PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
                                glbSQL = glbSQL & " AND   PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo AND "
                            End If

                            glbSQL = glbSQL & "  (PeriodoAquisicao.CdMatricula = " & _
                                             SnpRelatorio!cdMatricula.Value
                            glbSQL = glbSQL & " AND   PeriodoAquisicao.SqContrato = " & _
                                             SnpRelatorio!Sqcontrato.Value & ")"
                            'PARA CASO DE DATA DE PAGAMENTO POSICIONAR PARA CADA DATA.
                            If OptDataPagamento.Value Then
                                glbSQL = glbSQL & " AND PeriodoAquisicao.dtInicioPeriodo =#" & VB6Methods.Format6(SnpRelatorio!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                            End If

                            'PARA CASO DE IMPRIMIR PERIODOS DA DATA DE CAPA ATÉ A DATA DE FIM INFORMADA
                            'SOMENTE PARA O SEGUNDO CASO E O TERCEIRO.
                            If (CboInSituacao.ListIndex > 0 Or CboInSituacao.ListIndex = 0) And _
                                chkImpTodasDeAte.Value = 1 Then
                                glbSQL = glbSQL & " AND PeriodoAquisicao.DtInicioPeriodo BETWEEN #" & _
                                VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND #" & _
                                VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                            End If

                            ' "Programadas": only periods whose concession falls in range for the
                            ' chosen date basis, is not type 'R', and is in situation P, C or F.
                            If CboInSituacao.ListIndex = 0 Then

                                glbSQL = glbSQL & " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
                                If OptDataPagamento.Value Then
                                    glbSQL = glbSQL & " AND (PeriodoConcessao.DtPagamento BETWEEN #" & _
                                       VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " AND" & " #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " OR  PeriodoConcessao.DtPgtoFolha BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

                                Else
                                    glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " AND" & " #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                End If
                                glbSQL = glbSQL & " AND InTipoConcessao <> 'R'" 'FERIAS ABONO SALARIO
                                glbSQL = glbSQL & " AND (PeriodoConcessao.InSituacaoConcessao = 'P'"
                                glbSQL = glbSQL & "  OR PeriodoConcessao.InSituacaoConcessao = 'C'"
                                glbSQL = glbSQL & "  OR PeriodoConcessao.InSituacaoConcessao = 'F')"
                            End If

                            ' "Não Programadas": periods starting in the range, with nothing
                            ' programmed or calculated and a positive balance.
                            If CboInSituacao.ListIndex = 2 Then
                                glbSQL = glbSQL & " AND PeriodoAquisicao.DtInicioPeriodo BETWEEN #" & _
                                                  VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND #" & _
                                                  VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND PeriodoAquisicao.nrDiasAbonoCalculadas = 0 "
                                glbSQL = glbSQL & " AND PeriodoAquisicao.nrDiasFeriasProgramadas = 0 "
                                glbSQL = glbSQL & " AND PeriodoAquisicao.nrDiasAbonoProgramadas = 0 "
                                glbSQL = glbSQL & " AND PeriodoAquisicao.nrDiasSaldoFeriasPeriodo > 0 "

                            End If

                            ' Open periods end after the first day of the reference month; closed
                            ' periods end on or before it. The date literal is built as
                            ' month/01/year.
                            If optPeriodoAberto.Value = True Then
                                glbSQL = glbSQL & " AND PeriodoAquisicao.DtFimPeriodo > #" & VB6Methods.Format6(glbDtRef, "mm", 0, 0) & "/01/" & VB6Methods.Format6(glbDtRef, "yyyy", 0, 0) & "#"

                            End If

                            If optPeriodoFechado.Value Then
                                glbSQL = glbSQL & " AND PeriodoAquisicao.DtFimPeriodo <= #" & VB6Methods.Format6(glbDtRef, "mm", 0, 0) & "/01/" & VB6Methods.Format6(glbDtRef, "yyyy", 0, 0) & "#"

                            End If

                            glbSQL = glbSQL & " ORDER BY PeriodoAquisicao.nrPeriodo"

                            'Cria um novo recordset com os períodos de aquisição
                            If supCreateRecordset(glbSQL, 0, _
                                                   glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, _
                                                   glbPlataforma, snpPeriodo) <> SUCESSO Then
                                Exit Sub
                            End If


                            ' Records whether any period row was printed for this employee, so
                            ' that a blank line can follow it.
                            locIndControleImpressao = 0
                            ' LocPeriodos restarts for each employee row, keeping only the blank
                            ' slot 0.
                            ReDim LocPeriodos(0)

                            While Not (snpPeriodo.EOF)


                                ' Cancelling stops reading periods; the outer loop then reaches
                                ' its cancel check on its next row.
                                If glbRelatorioCancelado Then Exit While
                                'AKI não está comparando a lotação...
                                If LocCdMatriculaAux <> SnpRelatorio!cdMatricula.Value Or LocSqContratoAux <> SnpRelatorio!Sqcontrato.Value Or locprivez Then
                                    'SOMENTE QUEBRAR A PÁGINA PARA OUTRA MATRICULA, VERIFICAR SE TEM PARAMETRO PARA ISSO
                                    If Not locprivez And chkSaltaPagMatricula.Value Then   'optimiza
                                        'QUEBRAR PAGINA E TITULOS
                                        locReioPoe = VB6VariantMethods.Chr6(12)

                                        supImprimeLinha(locReioPoe, "")
                                        glbSaltouPagina = Verdadeiro
                                        'remonta cabeçalho
                                        supMontaLinha(locLinhaImpressao, "--Período Aquisitivo---" & _
                                                        "                     Dias Direito Afastamento" & _
                                                        " --Ausência- Saldo ------Concessão-------", 132, "E", 1)
                                        supImprimeLinha(locLinhaImpressao.Value, "")
                                        supMontaLinha(locLinhaImpressao, "Início       Final       Limite  " & _
                                             "Prescrição Ferias Abono Perde Abono Perde abono         Início      Final" & _
                                             "    Férias  Abono 13S ADT", 132, "E", 1)
                                        supImprimeLinha(locLinhaImpressao.Value, "")
                                        supImprimeLinha(" ", "")
                                        locImprimeCabecalho = 0
                                    End If
                                    ' The name line is printed inside the period loop, so an
                                    ' employee row with no acquisition periods prints no name. A
                                    ' page break comes before the name only after the first
                                    ' employee, and only when page-per-matrícula is ticked.
                                    LocCdMatriculaAux = SnpRelatorio!cdMatricula.Value
                                    LocSqContratoAux = SnpRelatorio!Sqcontrato.Value
                                    locprivez = Falso

                                    'IMPRIMIR MATRICULA
                                    'remonta cabeçalho
                                    supImprimeLinha(" ", "")
                                    ' The matrícula is printed with the "@@@@@@-@" pattern plus
                                    ' "/contract" in 11 columns from column 1, and the name in 40
                                    ' columns from column 13.
                                    supMontaLinha(locLinhaImpressao, VB6Methods.Format6(SnpRelatorio!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & SnpRelatorio!Sqcontrato.Value, 11, "E", 1)
                                    supMontaLinha(locLinhaImpressao, SnpRelatorio!nmFuncionario.Value, 40, "E", 13)

                                    supImprimeLinha(locLinhaImpressao.Value, "")
                                    supImprimeLinha(" ", "")
                                    'quebra pagina se matricula allterou , while para agrupar todos as descricoes.
                                End If
                                locLinhaImpressao.Value = " "

                                'para cada pessoa lê-se a periodo de aquisição

                                'SE ENCONTROU PERIODO EM OUTRO MES, ENTAO ESCREVE NA TELA E SALVA
                                ReDim Preserve LocPeriodos(VB6ArrayMethods.UBound6(LocPeriodos, 1) + 1)

                                '////*** INICIO MONTAGEM ARRAY
                                LocNrPeriodoAquisicao = VB6ArrayMethods.UBound6(LocPeriodos, 1)
                                ' Each acquisition period starts a new row. campo2 and campo3 hold
                                ' its start and end, campo4 the limit date (end plus
                                ' LocQtMesesAquisicao months), campo25 the prescription date, and
                                ' campo5 to campo10 the entitlement, leave and absence day counts.
                                LocPeriodos(LocNrPeriodoAquisicao).campo2 = VB6Methods.Format6(snpPeriodo("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0)
                                LocPeriodos(LocNrPeriodoAquisicao).campo3 = VB6Methods.Format6(snpPeriodo("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)
                                LocPeriodos(LocNrPeriodoAquisicao).campo4 = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", LocQtMesesAquisicao, snpPeriodo("dtFimPeriodo").Value), "dd/mm/yyyy", 0, 0)    'PRAZO limite deve considerar os afastamentos????dtperiodo +1ano + (dias de afastamntos )
                                LocPeriodos(LocNrPeriodoAquisicao).campo25 = VB6Methods.Format6(snpPeriodo("dtPrescricao").Value, "dd/mm/yyyy", 0, 0)     'PRAZO LIMITE + DIAS ACIMA
                                LocPeriodos(LocNrPeriodoAquisicao).campo5 = VB6Methods.Format6(snpPeriodo("NrDiasFeriasDireito").Value, "##0", 0, 0)
                                LocPeriodos(LocNrPeriodoAquisicao).campo6 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoDireito").Value, "##0", 0, 0)
                                LocPeriodos(LocNrPeriodoAquisicao).campo7 = VB6Methods.Format6(snpPeriodo("nrDiasPerdeAfastamento").Value, "#0", 0, 0)
                                LocPeriodos(LocNrPeriodoAquisicao).campo8 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoAfastamento").Value, "#0", 0, 0)
                                LocPeriodos(LocNrPeriodoAquisicao).campo9 = VB6Methods.Format6(snpPeriodo("nrDiasPerdeAusencia").Value, "#0", 0, 0)
                                LocPeriodos(LocNrPeriodoAquisicao).campo10 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoAusencia").Value, "#0", 0, 0)

                                'VERIFICAR SE TEM CONCESSÃO DESTE PERIODO
                                If supCreateRecordset(" SELECT * FROM PeriodoConcessao WHERE " & _
                                                      "  (PeriodoConcessao.CdMatricula = " & snpPeriodo("cdMatricula").Value & _
                                                      " AND PeriodoConcessao.SqContrato = " & _
                                                      snpPeriodo("Sqcontrato").Value & _
                                                      " AND PeriodoConcessao.NrPeriodo = " & _
                                                      snpPeriodo("NrPeriodo").Value & ")", 0, _
                                              glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, _
                                              glbPlataforma, snp) <> SUCESSO Then
                                    Exit Sub
                                End If
                                ' Balance rule: when the period has no concession at all, has days
                                ' lost for absence and none lost for leave, the balance is days
                                ' acquired minus days lost. For example, 30 acquired and 6 lost
                                ' give 24. Otherwise the stored period balance is used.
                                If snp.EOF And (snpPeriodo("nrDiasPerdeAusencia").Value > 0 And snpPeriodo("nrDiasPerdeAfastamento").Value = 0) Then
                                    LocPeriodos(LocNrPeriodoAquisicao).campo11 = snpPeriodo("NrDiasAdquiridos").Value - snpPeriodo("nrDiasPerdeAusencia").Value

                                Else
                                    LocPeriodos(LocNrPeriodoAquisicao).campo11 = snpPeriodo("NrDiasSaldoFeriasPeriodo").Value
                                End If
                                ' A negative balance is shown as 0; for example, 30 acquired and
                                ' 36 lost give -6, which prints as 0.
                                LocPeriodos(LocNrPeriodoAquisicao).campo11 = If(LocPeriodos(LocNrPeriodoAquisicao).campo11 < 0, 0, LocPeriodos(LocNrPeriodoAquisicao).campo11)

                                LocImprimiuConcessao = Falso

                                ' Concessions of this period, excluding type 'R'. For
                                ' "Programadas" only situations P, C and F are read, matching the
                                ' period query above.
                                glbSQL = "Select  * "
                                glbSQL = glbSQL & " from periodoConcessao "
                                glbSQL = glbSQL & " where PeriodoConcessao.CdMatricula = " & SnpRelatorio!cdMatricula.Value
                                glbSQL = glbSQL & " and PeriodoConcessao.SqContrato = " & SnpRelatorio!Sqcontrato.Value
                                glbSQL = glbSQL & " and PeriodoConcessao.NrPeriodo = " & snpPeriodo("NrPeriodo").Value
                                glbSQL = glbSQL & " and PeriodoConcessao.DtInicioPeriodo = #" & _
                                         VB6Methods.Format6(snpPeriodo("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND InTipoConcessao <> 'R'"
                                If CboInSituacao.ListIndex = 0 Then
                                    glbSQL = glbSQL & " and (PeriodoConcessao.InSituacaoConcessao = 'P'"
                                    glbSQL = glbSQL & "  or PeriodoConcessao.InSituacaoConcessao = 'C'"
                                    glbSQL = glbSQL & "  or PeriodoConcessao.InSituacaoConcessao = 'F')"

                                End If

                                'Cria um novo recordset com os períodos de concessão
                                If supCreateRecordset(glbSQL, 0, _
                                           glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, _
                                           glbPlataforma, snpPeriodoConcessao) <> SUCESSO Then
                                    Exit Sub
                                End If

                                ' Each concession fills campo1 and campo12 to campo17 of the
                                ' current row. When another concession follows, a new row is
                                ' appended that repeats the period columns, so every concession
                                ' prints on its own line.
                                While Not snpPeriodoConcessao.EOF

                                    'Array
                                    LocPeriodos(LocNrPeriodoAquisicao).campo1 = VB6Methods.Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "YYYYMM", 0, 0)
                                    LocPeriodos(LocNrPeriodoAquisicao).campo12 = VB6Methods.Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "dd/mm/yyyy", 0, 0)
                                    LocPeriodos(LocNrPeriodoAquisicao).campo13 = VB6Methods.Format6(snpPeriodoConcessao("DtFimConcessao").Value, "dd/mm/yyyy", 0, 0)
                                    LocPeriodos(LocNrPeriodoAquisicao).campo14 = VB6Methods.Format6(snpPeriodoConcessao("NrDiasFeriasConcedidas").Value, "#0", 0, 0)
                                    LocPeriodos(LocNrPeriodoAquisicao).campo15 = VB6Methods.Format6(snpPeriodoConcessao("NrDiasAbonoConcedidas").Value, "#0", 0, 0)
                                    LocPeriodos(LocNrPeriodoAquisicao).campo16 = snpPeriodoConcessao("inPgto13Salario").Value
                                    ' campo17 is "S" only when the concession was paid through
                                    ' payroll in a month other than its start month. For example,
                                    ' a start in month 3 with payroll payment in month 4 gives
                                    ' "S"; otherwise it is "N". Only the month numbers are
                                    ' compared.
                                    If snpPeriodoConcessao("InPagtoFolha").Value = "S" Then
                                        If Month(snpPeriodoConcessao("DtPgtoFolha").Value) <> Month(snpPeriodoConcessao("dtInicioConcessao").Value) Then
                                            'só reprocessamentos
                                            'Apenas Férias e não de diferença de valores...
                                            'a diferença de valores está no período de 13.salário...
                                            LocPeriodos(LocNrPeriodoAquisicao).campo17 = "S"
                                        Else
                                            LocPeriodos(LocNrPeriodoAquisicao).campo17 = "N"
                                        End If
                                    Else
                                        LocPeriodos(LocNrPeriodoAquisicao).campo17 = "N"
                                    End If
                                    LocImprimiuConcessao = Verdadeiro

                                    snpPeriodoConcessao.MoveNext()
                                    If Not snpPeriodoConcessao.EOF Then
                                        ReDim Preserve LocPeriodos(VB6ArrayMethods.UBound6(LocPeriodos, 1) + 1)
                                        LocNrPeriodoAquisicao = VB6ArrayMethods.UBound6(LocPeriodos, 1)

                                        LocPeriodos(LocNrPeriodoAquisicao).campo2 = VB6Methods.Format6(snpPeriodo("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo3 = VB6Methods.Format6(snpPeriodo("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo4 = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", LocQtMesesAquisicao, snpPeriodo("dtFimPeriodo").Value), "dd/mm/yyyy", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo5 = VB6Methods.Format6(snpPeriodo("NrDiasFeriasDireito").Value, "##0", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo6 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoDireito").Value, "##0", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo7 = VB6Methods.Format6(snpPeriodo("nrDiasPerdeAfastamento").Value, "#0", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo8 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoAfastamento").Value, "#0", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo9 = VB6Methods.Format6(snpPeriodo("nrDiasPerdeAusencia").Value, "#0", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo10 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoAusencia").Value, "#0", 0, 0)
                                        LocPeriodos(LocNrPeriodoAquisicao).campo11 = snpPeriodo("NrDiasSaldoFeriasPeriodo").Value

                                    End If
                                End While

                                snpPeriodoConcessao.Close()

                                'FIM PERIODO CONCESSAO

                                snpPeriodo.MoveNext()

                                'tornando-se a variar a matricula
                                Quantidade = Quantidade + 1

                            End While
                            'Organizar por período crescente
                            Call ClassificaArray()
                            ' -1 suppresses the separator before the employee's first row.
                            locValor = -1 'VERIFICA QUE NÃO SAIU POR PERIODOS ABERTOS

                            For locIndicefeb = 1 To VB6ArrayMethods.UBound6(LocPeriodos, 1)
                                ' Each row after the first is preceded by a 132-dash separator
                                ' when its campo1 differs from the row before. That means a
                                ' different concession start month, or a row with a concession
                                ' next to one without.
                                If (LocPeriodos(locIndicefeb).campo1 <> LocPeriodos(locIndicefeb - 1).campo1) And Not locValor Then
                                    locReioPoe = VB6Methods.String6(132, "-")
                                    supImprimeLinha(locReioPoe, "")
                                End If
                                locValor = Falso
                                'IMPRIMIR CABEÇALHO DE PERIODOS
                                If glbSaltouPagina = Verdadeiro Then
                                    supMontaLinha(locLinhaImpressao, "--Período Aquisitivo---" & _
                                                     "                     Dias Direito Afastamento" & _
                                                     " --Ausência- Saldo ------Concessão-------", 132, "E", 1)
                                    supImprimeLinha(locLinhaImpressao.Value, "")
                                    supMontaLinha(locLinhaImpressao, "Início       Final       Limite  " & _
                                         "Prescrição Ferias Abono Perde Abono Perde abono         Início      Final" & _
                                         "    Férias  Abono 13S ADT", 132, "E", 1)
                                    supImprimeLinha(locLinhaImpressao.Value, "")
                                    supImprimeLinha(" ", "")
                                End If

                                'remonta cabeçalho
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo2, 10, "E", 1)
                                ' Columns match the header text. Dates use 10-character
                                ' left-aligned fields at columns 1, 12, 23 and 34. Day counts are
                                ' right-aligned ("D") from column 45 to 82. Concession dates sit
                                ' at 88 and 100, its days at 111 and 115, and the 13th-salary and
                                ' ADT flags at 126 and 130.
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo3, 10, "E", 12)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo4, 10, "E", 23)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo25, 10, "E", 34)

                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo5, 3, "D", 45)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo6, 3, "D", 52)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo7, 2, "D", 58)

                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo8, 2, "D", 64)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo9, 2, "D", 70)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo10, 2, "D", 76)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo11, 4, "D", 82)

                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo12, 10, "E", 88)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo13, 10, "E", 100)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo14, 2, "D", 111)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo15, 2, "D", 115)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo16, 1, "D", 126)
                                supMontaLinha(locLinhaImpressao, LocPeriodos(locIndicefeb).campo17, 1, "D", 130)

                                supImprimeLinha(locLinhaImpressao.Value, "")

                                locIndControleImpressao = Verdadeiro
                            Next locIndicefeb

                            ' A blank line follows any employee whose periods were printed.
                            If locIndControleImpressao Then
                                locReioPoe = ""
                                supImprimeLinha(locReioPoe, "")
                            End If

                            'FIM ABERTO (PERIODO AQUISICAO)
                            snpPeriodo.Close()

                            ' Quantidade is not reset between employees, so the current level's
                            ' slot receives the running number of acquisition periods read since
                            ' the print began. Imprimir_Totais_Por_Nivel prints a slot only when
                            ' this count is non-zero.
                            locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos = Quantidade

                            ' Marks that detail lines were printed, so the next level total starts
                            ' with a blank line.
                            locImprimeTotal = Verdadeiro
                            SnpRelatorio.MoveNext()

                        End While

' Closing the report: with cargo breaks, levels are closed down to 1, the last cargo is flushed by
' passing cargo 0, and level 0 then prints the grand total. Without cargo breaks, one break to
' level 0 closes every open level, including the grand total.
FIM:
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            'SE NÃO IMPRIMIU O NIVEL MINIMO ANTES DO LEAVE DO CARGO...
                            Call Analisar_Quebra_De_Nivel(1)
                            Call Analisar_Quebra_De_Cargo(0)
                            Call Analisar_Quebra_De_Nivel(0)
                        Else
                            Call Analisar_Quebra_De_Nivel(0)
                        End If

                        ' The per-run work table is deleted once the report data has been read.
                        If inLancto <> "Funcionario" Then
                            Call subTabWorkFuncionarioDelecao(inLancto)
                        End If

                        supFinalizaRelatorio(Nothing)
                    End If
                End If
            End If
            ' Reached both after a normal print and when there was nothing to print.
            SnpRelatorio.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskCdTipoFerias)

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form and restores its defaults. The dates come back from the selection data and
    ''' stay disabled, because they change only through the selection screen. The check box ends
    ''' unticked and enabled, because the programming-date option is selected again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            LimpaFormNovo(Me.Form)

            CboInSituacao.ListIndex = 0
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            MskDtAte.Text = dadosSelecaoFuncionario.dtAte
            mskDtDe.Enabled = False
            MskDtAte.Enabled = False
            supVoltaCampo(sbbButtonBar)

            optTodosPeriodos.Value = True
            optPeriodoAberto.Value = False
            optPeriodoFechado.Value = False

            chkImpTodasDeAte.Value = 0
            chkImpTodasDeAte.Enabled = False

            OptDtInicioProgramacao.Value = True
            chkImpTodasDeAte.Enabled = True

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the selection screen with the cedência, função, other-screens and date-range sections
    ''' visible, then copies the chosen range into the read-only date fields.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            MskDtAte.Text = dadosSelecaoFuncionario.dtAte
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the situation combo with all three items and sets the default range and options. The
    ''' selection data and the date fields start from the reference date.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '-------------------------------------------------------
            '   Carrega ComboBox com instruções de impressão
            '-------------------------------------------------------
            CboInSituacao.AddItem("Programadas", -1)
            CboInSituacao.AddItem("Todas", -1)
            CboInSituacao.AddItem("Não Programadas", -1)
            CboInSituacao.ListIndex = 0
            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' The default Até is the reference date plus one month minus one day, the day before
            ' the same day of the next month.
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))
            mskDtDe.Text = glbDtRef
            MskDtAte.Text = dadosSelecaoFuncionario.dtAte
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Marks the selection as using the break organograma; unload clears this flag.
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

            optTodosPeriodos.Value = True
            OptDtInicioProgramacao.Value = True
            chkImpTodasDeAte.Value = 0
            chkImpTodasDeAte.Enabled = True

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets unload continue when a recordset was never opened or is already
    ''' closed.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        SnpRelatorio.Close()
        snpControleQuebra.Close()

        snpPeriodo.Close()
        snpPeriodoConcessao.Close()
        dadosSelecaoFuncionario.inOrganogramaQuebra = 0
    End Sub

    ''' <summary>
    ''' Prints "code - description" for the cargo followed by a blank line, then clears
    ''' locQuebrouCargo so the name is not repeated before the next cargo total. glbSQL serves only
    ''' as a text buffer here.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        glbSQL = CStr(parcdCargo) & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        Dim locReiopoe As String = ""
        supImprimeLinha(locReiopoe, "")
        locQuebrouCargo = Falso
    End Sub

    ''' <summary>
    ''' Prints the names held in locTabNiveis slots 1 to parNivel, each indented by as many spaces
    ''' as its level number (level 3 gets three spaces), then a blank line. With parNivel 0 only the
    ''' blank line is printed.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim locAux As Short

        For locAux = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(locAux).Nivel, " ") & locTabNiveis(locAux).nome
            supImprimeLinha(glbSQL, "<N>")
        Next locAux
        Dim nulo As String = ""
        supImprimeLinha(nulo, "")
    End Sub
    ''' <summary>
    ''' Prints a level's name and record count when the level lies within the totalling depth and
    ''' its count is non-zero. A printed total also asks for headings before the next employee. It
    ''' requests a page break when the lotação cursor's level is within the page-break depth and no
    ''' page was just started.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos Then 'Lido
                If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina) Then locSaltarDePagina = Verdadeiro
                locImprimeCabecalho = Verdadeiro
                ' The first total after detail rows is preceded by a blank line; further totals in
                ' the same break follow without one.
                If locImprimeTotal Then
                    Dim nulo As String = ""
                    supImprimeLinha(nulo, "")
                    locImprimeTotal = Falso
                End If
                supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
                Dim locReioPoe As String = VB6Methods.String6(61, " ") & _
                            "Quantidade de Registros: " & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "@@@@", 0, 0)
                supImprimeLinha(locReioPoe, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' A non-zero ZeraNivel empties the slot; callers pass -1 for levels being closed. Zero loads
    ''' the slot from the current snpControleQuebra row, naming it with the masked code, "-" and the
    ''' lotação name. Both counters are reset in either case.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If ZeraNivel Then 'Falso = zera tudo....
            locTabNiveis(Nivel).Nivel = Falso
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao.Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra!cdLotacao.Value, locMascara) & "-" & snpControleQuebra!nmLotacao.Value
        End If
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0
    End Sub

    Public Sub mskCdTipoFerias_Leave()
        Try
            Dim snpTipoFerias As DAORecordset
            If Val(mskCdTipoFerias.Text) > 0 Then
                If Not supValidaCampo(mskCdTipoFerias) Then Exit Sub
                If Not supCampoPreenchido(mskCdTipoFerias) Then Exit Sub

                glbSQL = "SELECT * FROM InstalacaoFerias WHERE "
                glbSQL = glbSQL & " CdTipoFerias = " & Val(mskCdTipoFerias.Text)

                If supCreateRecordset(glbSQL, 0, _
                                       glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, _
                                       glbPlataforma, snpTipoFerias) <> SUCESSO Then
                    Exit Sub
                End If

                ' An unknown code shows a message and returns focus, leaving the Description as it
                ' was.
                If snpTipoFerias.EOF Then
                    supSMsgBox("Tipo de férias não cadastrado.", vbExclamation + vbOKOnly)
                    snpTipoFerias.Close()
                    supVoltaCampo(mskCdTipoFerias)
                    Exit Sub
                End If

                LocQtMesesAquisicao = snpTipoFerias!qtMesesConcessao.Value
                mskCdTipoFerias.Description = snpTipoFerias!dsTipoFerias.Value
                snpTipoFerias.Close()
            Else
                mskCdTipoFerias.Description = "Todos"
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    '=========================================================================================================================
    ' Inclusão de código para DESACOPLAMENTO
    ' 09/01/2009
    '=========================================================================================================================
    Public Sub New(ByVal parForm As ISUForm)
        ' The base controller receives the form interface through which the control fields below
        ' are reached.
        MyBase.New(parForm)
    End Sub
    ' End InclusÃo de código DESACOPLAMENTO

#End Region

    ''' <summary>
    ''' Situation filter: 0 "Programadas", 1 "Todas", 2 "Não Programadas" (offered only with the
    ''' programming-date basis).
    ''' </summary>
    Public WithEvents CboInSituacao As ISUComboBox

    ''' <summary>
    ''' Date basis: concession start date. Together with OptDataPagamento it decides which date the
    ''' De–Até range applies to.
    ''' </summary>
    Public WithEvents OptDtInicioProgramacao As ISUOptionButton

    ''' <summary>
    ''' When ticked, acquisition periods are limited to those starting between De and Até.
    ''' </summary>
    Public WithEvents chkImpTodasDeAte As ISUCheckBox

    ''' <summary>
    ''' Date basis: the concession's payment date or payroll payment date.
    ''' </summary>
    Public WithEvents OptDataPagamento As ISUOptionButton

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents mskCdTipoFerias As ISUMask

    Public WithEvents mskDtDe As ISUMask

    Public WithEvents MskDtAte As ISUMask

    ''' <summary>
    ''' Restricts periods to those ending after the first day of the reference month.
    ''' </summary>
    Public WithEvents optPeriodoAberto As ISUOptionButton

    ''' <summary>
    ''' Restricts periods to those ending on or before the first day of the reference month.
    ''' </summary>
    Public WithEvents optPeriodoFechado As ISUOptionButton

    ''' <summary>
    ''' When ticked, every employee after the first starts on a new page with repeated column
    ''' headers.
    ''' </summary>
    Public WithEvents chkSaltaPagMatricula As ISUCheckBox

    ''' <summary>
    ''' No period-end filter; this is the default set on load and on clear.
    ''' </summary>
    Public WithEvents optTodosPeriodos As ISUOptionButton
End Class
