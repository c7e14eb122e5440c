' Validates edits to a grid that pairs origin and destination company schedule codes. It also
' prints the reports of a transfer of registrations between companies: warnings, occurrences, a
' per-registration summary, and the list of transferred registrations with totals. The print
' routines share module-level state. glfControleImp marks that a report layout and its first
' header are already set up, glfCdMatricula and glfSqContrato track the current registration
' group, and glfSQL is reused as the line buffer. The warning, occurrence and summary lists are
' 2-D arrays whose second index is the entry, with registration, contract and text in slots 1 to
' 3.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary
Imports VBLibrary.modGeral
Imports SULibrary.modSUTL
Imports SULibrary
Imports SULibrary.modSUDAO
Imports SULibrary.modSUPRINT

Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB


Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' The value of this option picks SIMULAÇÃO or ATUALIZAÇÃO for every report title printed
    ''' below.
    ''' </summary>
    Public WithEvents OptSimular As SUControls.ISUOptionButton
    ''' <summary>
    ''' When set, ImprimeTotal labels the transferred total as AJUSTE; otherwise it labels it LEGAL.
    ''' </summary>
    Public WithEvents OptAjuste As SUControls.ISUOptionButton
    ''' <summary>
    ''' ImprimeEstatistica prints the summary only while this is checked.
    ''' </summary>
    Public WithEvents chkEmitir As SUControls.ISUCheckBox


    ''' <summary>
    ''' Grid edit check: column 1 holds the origin schedule code and column 3 the destination code,
    ''' while campo2 and campo4 receive what ProcuraHorario returns for them. Setting Cancel rejects
    ''' the edit. An empty Value is accepted with no change.
    ''' </summary>
    Private Sub Valida_Horarios(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)


        Dim i As Integer

        Try

            Select Case Col
                Case 1
                    If Value <> "" Then
                        ' Looked up in the origin company database; an empty result means the code
                        ' is not registered there.
                        glfHorarioCorr(Row).campo2 = ProcuraHorario(Value, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                        If glfHorarioCorr(Row).campo2 = "" Then
                            Call supSMsgBox("Horário não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Duplicates are compared numerically through Val, so "07" and "7" count
                        ' as the same schedule, and the edited row itself is skipped. The lookup
                        ' result in campo2 is written before this check runs.
                        For i = 1 To VB6ArrayMethods.UBound6(glfHorarioCorr, 1)
                            If glfHorarioCorr(i).campo1 <> "" Then
                                If Val(glfHorarioCorr(i).campo1) = Val(Value) And i <> Row Then
                                    Call supSMsgBox("Horário já informado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next
                        ' Stored only after both checks pass; the Refresh redraws the grid with
                        ' the new code.
                        glfHorarioCorr(Row).campo1 = Value
                        Call TrgCorr.Refresh(0)

                    End If
                Case 3
                    If Value <> "" Then
                        ' Destination codes are looked up in the destination company database and
                        ' are not checked for duplicates, so several origin schedules may map to
                        ' one destination schedule.
                        glfHorarioCorr(Row).campo4 = ProcuraHorario(Value, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                        If glfHorarioCorr(Row).campo4 = "" Then
                            Call supSMsgBox("Horário não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfHorarioCorr(Row).campo3 = Value
                        Call TrgCorr.Refresh(0)

                    End If
            End Select

        Catch ex As Exception

            ' Any exception goes to the shared error handler, and Cancel keeps whatever value it
            ' already had.
            Call supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prints the entries of glfAdvertencia and the number of registration groups with warnings,
    ''' counted in glfTotal3.
    ''' </summary>
    Private Sub ImprimeAdvertencia()
        Dim i As Object
        Dim lstrString As String
        Dim lstrAux As String

        glfTotal3 = 0

        ' The layout and first header are set up only while glfControleImp is False; if the layout
        ' change fails, the routine jumps to Sai and prints nothing.
        If Not glfControleImp Then
            glfControleImp = True
            'Muda o tipo de Letra do Relatório
            If Not supAlteraLayOutRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & If(OptSimular.Value, "SIMULAÇÃO", "ATUALIZAÇÃO") & " - Advertências encontradas na transferência@><@" & VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>") Then
                GoTo Sai
            End If
            Call supNovaPagina()
            Call Cabecalho()
        End If

        'Imprimindo Integrante.
        glfCdMatricula = ""
        glfSqContrato = ""

        ' Grouping assumes that entries for one registration and contract are adjacent; the same
        ' pair split by another pair opens a new group and is counted again.
        For i = 1 To VB6ArrayMethods.UBound6(glfAdvertencia, 2)

            If glfCdMatricula = glfAdvertencia(1, i) And glfSqContrato = glfAdvertencia(2, i) Then
                ' Continuation entries get blank padding in place of the name and registration
                ' prefix.
                glfSQL = VB6.String6(45, " ")
            Else
                glfTotal3 = glfTotal3 + 1
                ' glbSaltouPagina signals a page break, so the header is reprinted before the next
                ' line.
                If glbSaltouPagina Then Call Cabecalho()
                lstrAux = ""
                Call supImprimeLinha(lstrAux, "")

                glfCdMatricula = glfAdvertencia(1, i)
                glfSqContrato = glfAdvertencia(2, i)

                glfSQL = ProcuraPessoa(glfCdMatricula)

                ' The name is cut or padded to 30 columns, followed by the registration with its
                ' last digit after a slash, then the contract. Example: "123456" formats as "
                ' 123456" and as "0123456", which gives " 12345/6"; contract "3" prints as "3".
                glfSQL = Mid(glfSQL, 1, 30) & Space(30 - VB6.Len6(Mid(glfSQL, 1, 30))) & " " & Mid(VB6.Format6(glfCdMatricula, "@@@@@@@", 0, 0), 1, 6) & "/" & Mid(VB6.Format6(glfCdMatricula, "0000000", 0, 0), 7, 1) & " " & VB6.Format6(glfSqContrato, "#0", 0, 0) & " "
            End If

            If glbSaltouPagina Then Call Cabecalho()
            glfSQL = glfSQL & glfAdvertencia(3, i)
            Call supImprimeLinha(glfSQL, "")

        Next

        'Totalizando Integrante
        lstrAux = ""
        Call supImprimeLinha(lstrAux, "")

        lstrString = "Total matrícula com Advertência................"
        lstrString = lstrString & VB6.Format6(glfTotal3, "###,##0", 0, 0) & VB6.String6(10, " ")
        Call supImprimeLinha(lstrString, "")

        lstrAux = ""
        Call supImprimeLinha(lstrAux, "")

        ' Clearing glfControleImp lets the next report set its own layout and header.
        glfListarAdvertencia = False
        glfControleImp = False

Sai:

    End Sub


    ''' <summary>
    ''' Runs the same grouped print over glfResumo, without a count or total line, and only when
    ''' chkEmitir is checked.
    ''' </summary>
    Private Sub ImprimeEstatistica()
        Dim i As Object
        Dim lstrString As String
        Dim lstrAux As String

        If chkEmitir.Checked = True Then

            ' A page is started before the layout check, so the summary begins on a new page even
            ' when another report already set the layout.
            Call supNovaPagina()

            If Not glfControleImp Then
                glfControleImp = True
                'Muda o tipo de Letra do Relatório
                If Not supAlteraLayOutRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & If(OptSimular.Value, "SIMULAÇÃO", "ATUALIZAÇÃO") & " - Resumo Registros Transferidos @><@" & VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>") Then
                    GoTo Sai
                End If
                Call supNovaPagina()
                Call Cabecalho()
            End If

            'Imprimindo Integrante.
            glfCdMatricula = ""
            glfSqContrato = ""

            For i = 1 To VB6ArrayMethods.UBound6(glfResumo, 2)

                If glfCdMatricula = glfResumo(1, i) And glfSqContrato = glfResumo(2, i) Then
                    glfSQL = VB6.String6(42, " ")
                Else
                    If glbSaltouPagina Then Call Cabecalho()
                    lstrAux = ""
                    Call supImprimeLinha(lstrAux, "")

                    glfCdMatricula = glfResumo(1, i)
                    glfSqContrato = glfResumo(2, i)

                    glfSQL = ProcuraPessoa(glfCdMatricula)

                    glfSQL = Mid(glfSQL, 1, 30) & Space(30 - VB6.Len6(Mid(glfSQL, 1, 30))) & " " & Mid(VB6.Format6(glfCdMatricula, "@@@@@@@", 0, 0), 1, 6) & "/" & Mid(VB6.Format6(glfCdMatricula, "0000000", 0, 0), 7, 1) & " " & VB6.Format6(glfSqContrato, "#0", 0, 0) & " "
                End If

                If glbSaltouPagina Then Call Cabecalho()
                glfSQL = glfSQL & glfResumo(3, i)
                Call supImprimeLinha(glfSQL, "")

            Next

            lstrAux = ""
            Call supImprimeLinha(lstrAux, "")

            glfListarAdvertencia = False
            glfControleImp = False
        End If


Sai:

    End Sub


    ''' <summary>
    ''' Prints a pointer line on the current page, then the entries of glfOcorrencia grouped as in
    ''' ImprimeAdvertencia, counting groups in glfTotal2.
    ''' </summary>
    Private Sub ImprimeOcorrencia()
        Dim i As Object
        Dim lstrString As String
        Dim lstrAux As String

        lstrString = "Verifique na página seguinte as ocorrências encontradas durante o processo"
        Call supImprimeLinha(lstrString, "")

        glfTotal2 = 0

        If Not glfControleImp Then
            glfControleImp = True
            'Muda o tipo de Letra do Relatório
            If Not supAlteraLayOutRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & If(OptSimular.Value, "SIMULAÇÃO", "ATUALIZAÇÃO") & " - Ocorrências encontradas na transferência @><@" & VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>") Then
                GoTo Sai
            End If
            Call supNovaPagina()
            Call Cabecalho()
        End If


        'Imprimindo Integrante
        glfCdMatricula = ""
        glfSqContrato = ""

        For i = 1 To VB6ArrayMethods.UBound6(glfOcorrencia, 2)

            If glfCdMatricula = glfOcorrencia(1, i) And glfSqContrato = glfOcorrencia(2, i) Then
                glfSQL = VB6.String6(45, " ")
            Else
                glfTotal2 = glfTotal2 + 1
                If glbSaltouPagina Then Call Cabecalho()
                lstrAux = ""
                Call supImprimeLinha(lstrAux, "")

                glfCdMatricula = glfOcorrencia(1, i)
                glfSqContrato = glfOcorrencia(2, i)

                glfSQL = ProcuraPessoa(glfCdMatricula)

                glfSQL = Mid(glfSQL, 1, 30) & Space(30 - VB6.Len6(Mid(glfSQL, 1, 30))) & " " & Mid(VB6.Format6(glfCdMatricula, "@@@@@@@", 0, 0), 1, 6) & "/" & Mid(VB6.Format6(glfCdMatricula, "0000000", 0, 0), 7, 1) & " " & VB6.Format6(glfSqContrato, "#0", 0, 0) & " "
            End If

            If glbSaltouPagina Then Call Cabecalho()
            glfSQL = glfSQL & glfOcorrencia(3, i)
            Call supImprimeLinha(glfSQL, "")

        Next

        'Totalizando Integrante
        lstrAux = ""
        Call supImprimeLinha(lstrAux, "")

        ' The label states that each counted registration was not transferred.
        lstrString = "Total matrículas com ocorrência e que NÃO foram transferidos.............."
        lstrString = lstrString & VB6.Format6(glfTotal2, "###,##0", 0, 0) & VB6.String6(10, " ")
        Call supImprimeLinha(lstrString, "")

        lstrAux = ""
        Call supImprimeLinha(lstrAux, "")

        ' Unlike the warning and summary reports, this routine leaves glfListarAdvertencia
        ' unchanged.
        glfControleImp = False

Sai:

    End Sub

    ''' <summary>
    ''' Prints each transferred entry as two lines, origin then destination, followed by totals.
    ''' Nothing is printed if the layout change fails, and glfControleImp is not consulted.
    ''' </summary>
    Private Sub ImprimeTotal()
        Dim lstrAux As String
        Dim lstrString As String
        Dim i As Object

        If supAlteraLayOutRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & If(OptSimular.Value, "SIMULAÇÃO", "ATUALIZAÇÃO") & " - Relação matrículas transferidas @><@" & VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>") Then

            Call supNovaPagina()
            Call Cabecalho()

            lstrAux = ""
            Call supImprimeLinha(lstrAux, "")


            ' Both company codes are zero-padded to four digits; for example, 7 prints as "0007".
            lstrAux = "Empresa Origem = " & VB6.Format6(glbCdEmpresa, "0000", 0, 0) & " Empresa Destino = " & VB6.Format6(glfCdEmpresa, "0000", 0, 0)
            Call supImprimeLinha(lstrAux, "")

            glfCdMatricula = ""
            glfSqContrato = ""

            For i = 1 To VB6ArrayMethods.UBound6(glfTransferidos, 2)

                ' The counter adds to whatever glfTotalTransferidos held on entry and is cleared
                ' only at the end of this routine.
                glfTotalTransferidos = glfTotalTransferidos + 1

                lstrAux = ""
                Call supImprimeLinha(lstrAux, "")

                If glbSaltouPagina Then Call Cabecalho()

                glfCdMatricula = glfTransferidos(3, i)
                glfSqContrato = glfTransferidos(4, i)

                ' The name comes from ProcuraPessoaDestino, using the registration and contract in
                ' slots 3 and 4.
                glfSQL = ProcuraPessoaDestino(glfCdMatricula)
                glfSQL = Mid(glfSQL, 1, 30) & Space(30 - VB6.Len6(Mid(glfSQL, 1, 30))) & " " & Mid(VB6.Format6(glfCdMatricula, "@@@@@@@", 0, 0), 1, 6) & "/" & Mid(VB6.Format6(glfCdMatricula, "0000000", 0, 0), 7, 1) & " " & VB6.Format6(glfSqContrato, "#0", 0, 0) & " "

                ' Slots 5 and 6 are the origin branch and location, each joined to its description
                ' and cut to 40 characters.
                glfSQL = glfSQL & Mid(glfTransferidos(5, i) & "-" & LeituraFilial(glfTransferidos(5, i)), 1, 40) & " " & Mid(glfTransferidos(6, i) & "-" & ProcuraLocal(glfTransferidos(6, i)), 1, 40)
                Call supImprimeLinha(glfSQL, "")

                If glbSaltouPagina Then Call Cabecalho()

                ' The second line repeats the registration and contract under 30 blank columns in
                ' place of the name.
                glfSQL = Space(30) & " " & Mid(VB6.Format6(glfTransferidos(3, i), "@@@@@@@", 0, 0), 1, 6) & "/" & Mid(VB6.Format6(glfTransferidos(3, i), "0000000", 0, 0), 7, 1) & " " & VB6.Format6(glfTransferidos(4, i), "#0", 0, 0) & " "

                ' Slots 7 and 8 are resolved against the destination database through the Destino
                ' lookups.
                glfSQL = glfSQL & Mid(glfTransferidos(7, i) & "-" & LeituraFilialDestino(glfTransferidos(7, i)), 1, 40) & " " & Mid(glfTransferidos(8, i) & "-" & ProcuraLocalDestino(glfTransferidos(8, i)), 1, 40)
                Call supImprimeLinha(glfSQL, "")

                If glbSaltouPagina Then Call Cabecalho()

            Next

            lstrAux = ""
            Call supImprimeLinha(lstrAux, "")

            If OptAjuste.Value Then
                lstrString = VB6.String6(12, " ") & "Total matrículas transferidas (AJUSTE).........."
            Else
                lstrString = VB6.String6(12, " ") & "Total matrículas transferidas (LEGAL)..........."
            End If
            lstrString = lstrString & VB6.Format6(glfTotalTransferidos, "###,##0", 0, 0) & VB6.String6(10, " ")
            Call supImprimeLinha(lstrString, "")

            lstrString = VB6.String6(12, " ") & "Total matrículas selecionadas..................."
            ' glfTotal4 is filled elsewhere and printed beside the transferred count.
            lstrString = lstrString & VB6.Format6(glfTotal4, "###,##0", 0, 0) & VB6.String6(10, " ")
            Call supImprimeLinha(lstrString, "")

            ' Reset so that a later call starts counting from zero.
            glfTotalTransferidos = 0

        End If

    End Sub

End Class
