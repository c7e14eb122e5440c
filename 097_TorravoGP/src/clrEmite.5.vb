' Prints three fixed-width boxes of a report: box 12 (registered CAT records), box 17 (clinical
' and complementary exams, with optional result details) and box 18 (professionals responsible for
' biological monitoring). Each routine queries the company database through supCreateRecordset
' into the shared recordset snpwk2. It then builds every output row in the shared field locLinha,
' with its companion code in locsalto2. AdicionaNaMatrizEmissao is called before supImprimeLinha,
' so the emission array receives the same rows that are printed. In every routine here, locContlin
' is incremented right after each row passed with an empty locsalto2 and never after rows passed
' with "<CR>". Boxes 17 and 18 check glbLinhasRestantes and call SaltaPagina when too few lines
' remain.
Imports Microsoft.VisualBasic

Imports Torravo.GP.modComum
Imports VBLibrary.VB6FixedString
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSTR
Imports SULibrary.modSUDATA
Imports GP.modGPEval
Imports System.Windows.Forms

Partial Public Class clrEmite
    Inherits SULibrary.SUControlador
#Region "VARIAVEIS"

#End Region

#Region "PRIVATE FUNCTION"


    ''' <summary>
    ''' Appends the current locLinha and locsalto2 as a new last element of locMatrizEmissao, but
    ''' only while locAdicionarnaMatriz is set, so callers must assign both fields before calling
    ''' it. ReDim Preserve grows the array by one on each call: with an upper bound of 4 it becomes
    ''' 5, element 5 receives the row and earlier elements are kept.
    ''' </summary>
    Private Sub AdicionaNaMatrizEmissao()
        If locAdicionarnaMatriz Then
            ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
            locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
        End If
    End Sub

#End Region

#Region "FUNCOES"

    ''' <summary>
    ''' Prints box 12, listing the employee's CAT records issued up to
    ''' dadosSelecaoFuncionario.dtAte, three per row and ordered by issue date. If the query cannot
    ''' be opened, the routine returns before printing anything, so the box is absent from the
    ''' output.
    ''' </summary>
    Private Sub ImprimeQuadro12_CAT()

        Try

            Dim sSql As String
            ' Matricula and contract come from the current snpProcesso row; the cutoff date is
            ' written month/day/year and wrapped in # delimiters.
            sSql =
                "SELECT DISTINCT " _
                & " FROM PppCat " _
                & " WHERE cdMatricula =  " & snpProcesso!cdMatricula.Value _
                & "   AND sqContrato =  " & snpProcesso!sqContrato.Value _
                & "   AND DtEmissao <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#" _
                & " ORDER BY dtemissao"

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpwk2) Then Exit Sub

            locLinha = "| 12 | CAT REGISTRADA                                                                                                              |"
            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()

            supImprimeLinha(locLinha, locsalto2)

            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            locLinha = "| 12.1 - Data Registro | 12.2 - Número CAT | 12.1 - Data Registro | 12.2 - Número CAT | 12.1 - Data Registro | 12.2 - Número CAT   |"
            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            locLinha = "|                      |                   |                      |                   |                      |                     |"
            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)

            ' locContador counts the entries already placed in the current row, and locDados
            ' accumulates that row, starting with nine spaces of left margin.
            locContador = 0
            locDados = "         "

            Try
                Do While Not snpwk2.EOF
                    locContador += 1
                    ' A fourth entry means the row is full. The row is flushed, underlined and
                    ' followed by a fresh empty row template, and the counter restarts at 1
                    ' because the current record becomes the first entry of the new row.
                    If locContador > 3 Then
                        ' Cutting to 130 and padding with spaces makes the flushed row exactly 130
                        ' characters, whatever its content.
                        locDados = Mid(locDados, 1, 130) & String6(130 - Len6(Mid(locDados, 1, 130)), " ")
                        locLinha = locDados
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locLinha = "|" & String6(130, "_") & "|"
                        locsalto2 = ""
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locContlin += 1
                        locDados = "         "
                        locContador = 1
                        locLinha = "|                      |                   |                      |                   |                      |                     |"
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                    End If
                    ' Each entry is a 10-character date, six spaces, the CAT number padded to 15,
                    ' then 12 spaces, 43 characters in all. Three entries after the 9-space margin
                    ' give 138 characters, so the 130-character cut removes only 8 trailing spaces
                    ' of the third entry.
                    locDados = locDados _
                            & Format6(snpwk2!DtEmissao.Value, "dd/mm/yyyy", 0, 0) & "      " _
                            & snpwk2!NrCat.Value _
                            & Space(15 - Len6(snpwk2!NrCat.Value)) & " " & "           "
                    snpwk2.MoveNext()
                Loop
                ' Flushes the last, possibly partial row; with no records at all, this still
                ' prints a row of 130 spaces.
                locDados = Mid(locDados, 1, 130) & String6(130 - Len6(Mid(locDados, 1, 130)), " ")
                locLinha = locDados
                locsalto2 = "<CR>"
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
            Finally
                ' Finally closes snpwk2 even when row building throws, before the outer Catch
                ' reports the error.
                snpwk2.Close()
            End Try

            ' Closes the box with an underline and a blank line, each counted in locContlin.
            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            locLinha = ""
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            Exit Sub

        Catch ex As Exception
            ' Any error in the routine goes to supTrataErro with the Err object; rows already
            ' appended and printed before the failure are not undone.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the biological monitoring title and box 17, one entry per exam of the current
    ''' employee dated up to dtAte, ordered by inExame and then exam date. The result column is
    ''' filled only when chkResultado is checked.
    ''' </summary>
    Private Sub ImprimeQuadro17_Exames()

        Try

            locDados = "| RESULTADOS DE MONITORAÇÃO BIOLÓGICA " & Space(93) & "|"
            locLinha = locDados
            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)

            ' The same title row is emitted a second time, now with an empty locsalto2, the
            ' counted variant.
            locLinha = locDados
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            locLinha = "      " & String6(125, " ") & " "
            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)

            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            ' Only indexes 1 to 5 of locCabecalho and locsalto are used. The arrays are filled
            ' before the space check, so they hold this box's header whenever SaltaPagina is
            ' called.
            ReDim locCabecalho(5)
            ReDim locsalto(5)
            locCabecalho(1) = "| 17 | EXAMES MÉDICOS CLÍNICOS E COMPLEMENTARES (quadros I e II, da NR-07)                                                         |"
            locCabecalho(2) = "|" & String6(130, "_") & "|"
            locsalto(1) = "<CR>"
            locsalto(2) = ""
            locCabecalho(3) = "| 17.1- Período | 17.2- | 17.3- Natureza                                    | 17.4- Exame| 17.5- Indicação de Resultados           |"
            locCabecalho(4) = "|               | Tipo  |                                                   |       (R/S)|                                         |"
            locCabecalho(5) = " _______________ _______ ___________________________________________________ ____________ _________________________________________ "
            locsalto(3) = ""
            locsalto(4) = "<CR>"
            locsalto(5) = ""
            ' With fewer than 3 lines left, the header is not printed here, and SaltaPagina is
            ' called instead.
            If glbLinhasRestantes < 3 Then
                Call Me.SaltaPagina()
            Else
                locLinha = locCabecalho(1)
                locsalto2 = locsalto(1)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locLinha = locCabecalho(2)
                locsalto2 = locsalto(2)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
                locLinha = locCabecalho(3)
                locsalto2 = locsalto(3)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
                locLinha = locCabecalho(4)
                locsalto2 = locsalto(4)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locLinha = locCabecalho(5)
                locsalto2 = locsalto(5)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
            End If

            Dim sSql As String

            sSql = _
                "Select DISTINCT " & vbNewLine _
                & "                    PppExames.*" & vbNewLine _
                & "                    ,PppNaturezaExames.dsNatureza " & vbNewLine _
                & "                FROM PppExames, PppNaturezaExames" & vbNewLine _
                & "                WHERE PppExames.cdNatureza = PppNaturezaExames.cdNatureza" & vbNewLine _
                & "                    AND cdMatricula = " & snpProcesso!cdMatricula.Value & vbNewLine _
                & "                    AND sqContrato = " & snpProcesso!sqContrato.Value & vbNewLine _
                & "                    AND DtExame <= '" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine _
                & "                ORDER BY inExame, DtExame"

            ' Unlike box 12, the cutoff date in this query is quoted with apostrophes.
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpwk2) Then Exit Sub
            locDados = ""
            locParte = ""
            locContador = 0
            With snpwk2
                Try
                    ' An empty result still prints one blank table row, so the box keeps a body
                    ' under its header.
                    If .EOF Then
                        locLinha = "|               |       |                                                   |            |                                         |"
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                    End If
                    Do While Not .EOF
                        ' The space check runs before each exam, so a page break can only be
                        ' requested between records.
                        If glbLinhasRestantes < 3 Then
                            Call Me.SaltaPagina()
                        End If
                        ' With chkResultado checked, InNormal equal to True marks Normal and any
                        ' other value marks Alterado; when it is unchecked, both boxes stay empty
                        ' regardless of the data.
                        If chkResultado.Value Then
                            locDados = If(!InNormal.Value = True, "(X) Normal | ( ) Alterado               ", "( ) Normal | (X) Alterado               ")
                        Else
                            locDados = "( ) Normal | ( ) Alterado               "
                        End If

                        ' Columns are the exam date, the first character of TpExame, dsNatureza
                        ' cut or padded to 50, R when inExame is True and S otherwise, then the
                        ' result text. For example, a 20-character natureza gets 30 spaces of
                        ' padding, which keeps the column bars aligned.
                        locLinha = "| " _
                                & Format6(!DtExame.Value, "dd/mm/yyyy", 0, 0) & "    |  " _
                                & Trim(Mid(snpwk2!TpExame.Value, 1, 1)) & "    | " _
                                & Mid(snpwk2!dsNatureza.Value, 1, 50) & String6(50 - Len6(Mid(snpwk2!dsNatureza.Value, 1, 50)), " ") & "|     " _
                                & If(snpwk2!inExame.Value = True, "R", "S") & "      | " _
                                & locDados & "|"
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        ' Not applies to the comparison, so the test reads as (InNormal not True)
                        ' and the checkbox checked. An altered result then adds two detail rows,
                        ' stable or aggravation and occupational or not, each preceded by a
                        ' counted blank line.
                        If Not snpwk2!InNormal.Value = True And chkResultado.Value Then
                            locLinha = ""
                            locsalto2 = ""
                            AdicionaNaMatrizEmissao()
                            supImprimeLinha(locLinha, locsalto2)
                            locContlin += 1

                            locDados = If(!InEstavel.Value = True, _
                                        "           |     (X) Estável            ", _
                                        "           |     (X) Agravamento        ")

                            locLinha = _
                                "|               |       | " _
                                & Space(50) _
                                & "|            | " & locDados & "|"
                            locsalto2 = "<CR>"
                            AdicionaNaMatrizEmissao()
                            supImprimeLinha(locLinha, locsalto2)

                            locLinha = ""
                            locsalto2 = ""
                            AdicionaNaMatrizEmissao()
                            supImprimeLinha(locLinha, locsalto2)
                            locContlin += 1

                            locDados = If(snpwk2!InOcupacional.Value = True, _
                                        "           |         (X) Ocupacional    ", _
                                        "           |         (X) Não Ocupacional")

                            locLinha = _
                                "|               |       | " _
                                & Space(50) _
                                & "|            | " & locDados & "|"
                            locsalto2 = "<CR>"
                            AdicionaNaMatrizEmissao()
                            supImprimeLinha(locLinha, locsalto2)

                        End If

                        ' Advancing before the test lets the separator be drawn only between
                        ' records, so the last exam is followed by the box's closing underline
                        ' instead.
                        .MoveNext()
                        If Not .EOF Then
                            locLinha = "|_______________|_______|___________________________________________________|____________|_________________________________________|"
                            locsalto2 = ""
                            AdicionaNaMatrizEmissao()
                            supImprimeLinha(locLinha, locsalto2)
                            locContlin += 1
                        End If
                    Loop
                Finally
                    .Close()
                End Try
            End With

            locLinha = " " & String6(130, "_") & " "
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            locLinha = ""
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints box 18, one two-row entry per responsible professional whose monitoring period starts
    ''' on or before dtAte, ordered by start date. Professional and period rows are matched on
    ''' nrNIT.
    ''' </summary>
    Private Sub ImprimeQuadro18_ExamesResponsavel()

        Try

            ReDim locCabecalho(4)
            ReDim locsalto(4)
            locCabecalho(1) = "| 18 | RESPONSÁVEL PELA MONITORAÇÃO BIOLÓGICA                                                                                      |"
            locCabecalho(2) = "|" & String6(130, "_") & "|"
            locsalto(1) = "<CR>"
            locsalto(2) = ""
            locCabecalho(3) = "| 18.1- Período | 18.2- NIT         | 18.3- Registro Conselho de Classe | 18.4- Nome do Profissional Legalmente Habilitado         |"
            locCabecalho(4) = " _______________ ___________________ ___________________________________ __________________________________________________________ "
            locsalto(3) = "<CR>"
            locsalto(4) = ""
            ' Needs 4 free lines, one more than box 17, matching its four-line header. Otherwise
            ' SaltaPagina is called and the header is not printed in this routine.
            If glbLinhasRestantes < 4 Then
                Call Me.SaltaPagina()
            Else
                locLinha = locCabecalho(1)
                locsalto2 = locsalto(1)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locLinha = locCabecalho(2)
                locsalto2 = locsalto(2)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
                locLinha = locCabecalho(3)
                locsalto2 = locsalto(3)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locLinha = locCabecalho(4)
                locsalto2 = locsalto(4)
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
            End If


            Dim sSql As String

            sSql = _
                "SELECT DISTINCT " & vbNewLine _
                & "                    PppResponsavelMonBiologica.*" & vbNewLine _
                & "                    ,PppPeriodoMonBiologica.DtInicio" & vbNewLine _
                & "                    ,PppPeriodoMonBiologica.DtFim " & vbNewLine _
                & "                FROM PppResponsavelMonBiologica, PppPeriodoMonBiologica " & vbNewLine _
                & "                WHERE PppResponsavelMonBiologica.nrNIT = PppPeriodoMonBiologica.nrNIT " & vbNewLine _
                & "                AND DtInicio <= '" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine _
                & "                ORDER BY DtInicio"

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpwk2) Then Exit Sub

            locDados = ""
            locParte = ""
            locParte1 = ""
            locParte2 = ""
            locContador = 0
            With snpwk2
                Try
                    If .EOF Then
                        locLinha = "|               |                   |                                   |                                                          |"
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                    End If
                    Do While Not .EOF
                        ' Each record prints two rows, matching the threshold of 2.
                        If glbLinhasRestantes < 2 Then
                            Call Me.SaltaPagina()
                        End If

                        ' Pads the number with leading zeros to 11 digits before it is split into
                        ' groups.
                        LocNrNIT.Value = Format6(Format6(!NrNIT.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)


                        ' Rebuilds the 11 characters as 3.5.2-1 groups: 12345678901 becomes
                        ' 123.45678.90-1, 14 characters, later padded to the 17-character NIT
                        ' column.
                        LocNrNIT.Value = Mid(LocNrNIT.Value, 1, 1) & Mid(LocNrNIT.Value, 2, 1) & Mid(LocNrNIT.Value, 3, 1) & "." & _
                                           Mid(LocNrNIT.Value, 4, 1) & Mid(LocNrNIT.Value, 5, 1) & Mid(LocNrNIT.Value, 6, 1) & Mid(LocNrNIT.Value, 7, 1) & Mid(LocNrNIT.Value, 8, 1) & "." & _
                                                Mid(LocNrNIT.Value, 9, 1) & Mid(LocNrNIT.Value, 10, 1) & "-" & Mid(LocNrNIT.Value, 11, 1)

                        ' The first row holds the start date followed by " a", then the NIT, the
                        ' council registration cut or padded to 33, and the name cut or padded to
                        ' 56. The second row places the end date under the start date.
                        locLinha = "| " _
                                & Format6(!dtInicio.Value, "dd/mm/yyyy", 0, 0) & "  a | " _
                                & Mid(LocNrNIT.Value, 1, 17) & String6(17 - Len6(Mid(LocNrNIT.Value, 1, 17)), " ") & " | " _
                                & Mid(snpwk2!NrRegConselho.Value, 1, 33) & String6(33 - Len6(Mid(snpwk2!NrRegConselho.Value, 1, 33)), " ") & " | " _
                                & Mid(snpwk2!nmResponsavel.Value, 1, 56) & String6(56 - Len6(Mid(snpwk2!nmResponsavel.Value, 1, 56)), " ") & " |"
                        locsalto2 = ""
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locContlin += 1

                        locLinha = "| " _
                                & Format6(!dtFim.Value, "dd/mm/yyyy", 0, 0) & "    |                   |                                   |                                                          |"
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        .MoveNext()
                        ' Between entries, the dashed line kept in locCabecalho(4) is reused as a
                        ' separator; after the last entry, the box's closing underline follows
                        ' instead.
                        If Not .EOF Then
                            locLinha = locCabecalho(4)
                            locsalto2 = locsalto(4)
                            AdicionaNaMatrizEmissao()
                            supImprimeLinha(locLinha, locsalto2)
                            locContlin += 1
                        End If
                    Loop
                Finally
                    .Close()
                End Try
            End With

            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


#End Region
End Class
