' Writes the SIPREV export text files for plans (PLN) and remuneration (CPV). Each writer opens
' its file with AbreArquivo, writes a header, appends space-separated records and updates
' LocTotalReg and pnlAviso, then writes a trailer and closes the file. The two writers share
' form-level state with their helpers: locNroArquivo, locRegistro, locCancela, LocTotalReg and the
' verba arrays. The remuneration writer loads the verbas into the arrays before it walks snpWork.
' It also creates a work table for functional indicator 1003 and deletes it again once the file
' has been written.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmSiprevGera
    Inherits frmBase

    ''' <summary>
    ''' Returns 0 (False) when the file cannot be opened and -1 (True) otherwise, because Boolean
    ''' values convert to Short this way. It writes at most one detail record, built from
    ''' locCdRegime, locCdPlano and locNomePlano.
    ''' </summary>
    Private Function GeraPlano() As Short

        pnlAviso.Caption = "Aguarde...Gerando Plano "

        ' Set first, so the early exit below leaves the result at False.
        GeraPlano = False

        ' AbreArquivo returns -1 on failure, and the check below relies on that.
        locNroArquivo = AbreArquivo("PLN")

        If locNroArquivo = -1 Then Exit Function

        GravaHeader("PLN")

        ' When the user has cancelled, the header and trailer are still written, but with no
        ' detail line.
        If locCancela = False Then

            VB6Methods.DoEvents6()

            locRegistro = " I"

            locRegistro = locRegistro & " " & locCdRegime
            locRegistro = locRegistro & " " & locCdPlano
            ' The plan name loses its accents first, then LimpaDados cleans it and UCase makes it
            ' upper case, so the record holds only the cleaned form of the name.
            locNome = funTiraAcentuacao(locNomePlano)
            locNome = UCase(LimpaDados(locNome, 0))
            locRegistro = locRegistro & " " & locNome
            locRegistro = locRegistro & " " & "1"

            TiraEnter()

            VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)

            ' LocTotalReg is a shared counter and is not reset here. This method only adds to it.
            LocTotalReg = LocTotalReg + 1

            pnlAviso.Caption = "Aguarde...Gerando Plano " & VB6Methods.Format6(LocTotalReg, "00000", 0, 0)

        End If

        ' The trailer and close also run on the cancelled path, so the method still returns True.
        GravaTrailler()

        VB6FileMethods.FileClose6(locNroArquivo)

        GeraPlano = True

    End Function

    ''' <summary>
    ''' Builds the CPV remuneration file with one line per snpWork row whose contract was not
    ''' rescinded before the competence month. It returns -1 on success and 0 if the file cannot be
    ''' opened or the SiprevVerbas query fails.
    ''' </summary>
    Private Function GeraRemuneracaoCPV() As Short

        pnlAviso.Caption = "Aguarde...Gerando Remuneração "

        GeraRemuneracaoCPV = False

        Dim locIndicaFuncional1003 As Object = Nothing

        locNroArquivo = AbreArquivo("CPV")

        If locNroArquivo = -1 Then Exit Function

        ' Builds a work table for indicator 1003 as of the first day of the competence month. The
        ' handle it returns is used for each lookup in the loop and for the deletion after the
        ' file is closed.
        locIndicaFuncional1003 = TabelaWorkIndicadorFuncional("Funcionario", 1003 & ",", "01/" & mskdtCompetencia.FormattedText)

        GravaHeader("CPV")

        ' Each array is reset to a single element at index 0. Later loops skip that element
        ' because its campo1 is blank, so index 0 acts as an empty slot.
        ReDim Array9(0)
        ReDim Array10(0)
        ReDim Array11(0)
        ReDim Array12(0)
        ReDim Array13(0)
        ReDim Array14(0)
        ReDim Array15(0)
        ReDim Array16(0)

        'Verbas

        glbSQL = "SELECT * from SiprevVerbas" & _
                    " order by cdTipo, cdVerba"

        ' If the query fails, control jumps straight to ROT. Nothing is written after the header,
        ' and the result stays False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo ROT

        While Not glbsnapshot.EOF

            ' Tipo codes map to arrays offset by one: 9→Array9, 10→Array10, 11→Array11 and also
            ' Array13, 12→Array12, 13→Array14, 14→Array15, 15→Array16. Rows with any other cdTipo
            ' are ignored.
            Select Case glbSnapShot("cdTipo").Value
                Case 9
                    ReDim Preserve Array9(VB6ArrayMethods.UBound6(Array9, 1) + 1)
                    Array9(VB6ArrayMethods.UBound6(Array9, 1)).campo1 = glbSnapShot("cdVerba").Value
                    Array9(VB6ArrayMethods.UBound6(Array9, 1)).campo2 = glbSnapShot("inOperacao").Value
                    Array9(VB6ArrayMethods.UBound6(Array9, 1)).campo3 = glbSnapShot("InValor").Value
                Case 10
                    ReDim Preserve Array10(VB6ArrayMethods.UBound6(Array10, 1) + 1)
                    Array10(VB6ArrayMethods.UBound6(Array10, 1)).campo1 = glbSnapShot("cdVerba").Value
                    Array10(VB6ArrayMethods.UBound6(Array10, 1)).campo2 = glbSnapShot("inOperacao").Value
                    Array10(VB6ArrayMethods.UBound6(Array10, 1)).campo3 = glbSnapShot("InValor").Value
                Case 11
                    ReDim Preserve Array11(VB6ArrayMethods.UBound6(Array11, 1) + 1)
                    Array11(VB6ArrayMethods.UBound6(Array11, 1)).campo1 = glbSnapShot("cdVerba").Value
                    Array11(VB6ArrayMethods.UBound6(Array11, 1)).campo2 = glbSnapShot("inOperacao").Value
                    Array11(VB6ArrayMethods.UBound6(Array11, 1)).campo3 = glbSnapShot("InValor").Value
                    ReDim Preserve Array13(VB6ArrayMethods.UBound6(Array13, 1) + 1)
                    Array13(VB6ArrayMethods.UBound6(Array13, 1)).campo1 = glbSnapShot("cdVerba").Value
                    Array13(VB6ArrayMethods.UBound6(Array13, 1)).campo2 = glbSnapShot("inOperacao").Value
                    Array13(VB6ArrayMethods.UBound6(Array13, 1)).campo3 = glbSnapShot("InValor").Value
                Case 12
                    ReDim Preserve Array12(VB6ArrayMethods.UBound6(Array12, 1) + 1)
                    Array12(VB6ArrayMethods.UBound6(Array12, 1)).campo1 = glbSnapShot("cdVerba").Value
                    Array12(VB6ArrayMethods.UBound6(Array12, 1)).campo2 = glbSnapShot("inOperacao").Value
                    Array12(VB6ArrayMethods.UBound6(Array12, 1)).campo3 = glbSnapShot("InValor").Value
                Case 13
                    ReDim Preserve Array14(VB6ArrayMethods.UBound6(Array14, 1) + 1)
                    Array14(VB6ArrayMethods.UBound6(Array14, 1)).campo1 = glbSnapShot("cdVerba").Value
                    Array14(VB6ArrayMethods.UBound6(Array14, 1)).campo2 = glbSnapShot("inOperacao").Value
                    Array14(VB6ArrayMethods.UBound6(Array14, 1)).campo3 = glbSnapShot("InValor").Value
                Case 14
                    ReDim Preserve Array15(VB6ArrayMethods.UBound6(Array15, 1) + 1)
                    Array15(VB6ArrayMethods.UBound6(Array15, 1)).campo1 = glbSnapShot("cdVerba").Value
                    Array15(VB6ArrayMethods.UBound6(Array15, 1)).campo2 = glbSnapShot("inOperacao").Value
                    Array15(VB6ArrayMethods.UBound6(Array15, 1)).campo3 = glbSnapShot("InValor").Value
                Case 15
                    ReDim Preserve Array16(VB6ArrayMethods.UBound6(Array16, 1) + 1)
                    Array16(VB6ArrayMethods.UBound6(Array16, 1)).campo1 = glbSnapShot("cdVerba").Value
                    Array16(VB6ArrayMethods.UBound6(Array16, 1)).campo2 = glbSnapShot("inOperacao").Value
                    Array16(VB6ArrayMethods.UBound6(Array16, 1)).campo3 = glbSnapShot("InValor").Value
            End Select

            glbsnapshot.MoveNext()
        End While

        glbSnapShot.Close()


        ' The filter is built with trailing commas, and the last comma is cut by the Mid. Code 9
        ' alone gives " AND tpCalculo in (9)". With LocNaoTransita13Folha set it gives "(9,6)".
        locSqlFicha = " AND tpCalculo in ("

        locSqlFicha = locSqlFicha & "9" & ","

        If LocNaoTransita13Folha Then
            locSqlFicha = locSqlFicha & "6" & ","
        End If

        locSqlFicha = Mid(locSqlFicha, 1, VB6Methods.Len6(locSqlFicha) - 1)
        locSqlFicha = locSqlFicha & ")"

        'no custeio informar os tipos de verbas de forma discriminada

        locSqlFicha = locSqlFicha & " AND Fichafinanceira.cdVerba in ( 0" & ","

        ' The verba list starts with 0, so the IN list is never empty. Every verba of type 11
        ' appears twice because it is in both Array11 and Array13. For example, 101 of type 9 and
        ' 205 of type 11 give "in ( 0,101,205,205)".
        Dim loci As Short

        For loci = 0 To VB6ArrayMethods.UBound6(Array9, 1)
            If Trim(Array9(loci).campo1) <> "" Then
                locSqlFicha = locSqlFicha & Array9(loci).campo1 & ","
            End If
        Next loci

        For loci = 0 To VB6ArrayMethods.UBound6(Array10, 1)
            If Trim(Array10(loci).campo1) <> "" Then
                locSqlFicha = locSqlFicha & Array10(loci).campo1 & ","
            End If
        Next loci

        For loci = 0 To VB6ArrayMethods.UBound6(Array11, 1)
            If Trim(Array11(loci).campo1) <> "" Then
                locSqlFicha = locSqlFicha & Array11(loci).campo1 & ","
            End If
        Next loci

        For loci = 0 To VB6ArrayMethods.UBound6(Array12, 1)
            If Trim(Array12(loci).campo1) <> "" Then
                locSqlFicha = locSqlFicha & Array12(loci).campo1 & ","
            End If
        Next loci

        For loci = 0 To VB6ArrayMethods.UBound6(Array13, 1)
            If Trim(Array13(loci).campo1) <> "" Then
                locSqlFicha = locSqlFicha & Array13(loci).campo1 & ","
            End If
        Next loci

        For loci = 0 To VB6ArrayMethods.UBound6(Array14, 1)
            If Trim(Array14(loci).campo1) <> "" Then
                locSqlFicha = locSqlFicha & Array14(loci).campo1 & ","
            End If
        Next loci

        For loci = 0 To VB6ArrayMethods.UBound6(Array15, 1)
            If Trim(Array15(loci).campo1) <> "" Then
                locSqlFicha = locSqlFicha & Array15(loci).campo1 & ","
            End If
        Next loci

        For loci = 0 To VB6ArrayMethods.UBound6(Array16, 1)
            If Trim(Array16(loci).campo1) <> "" Then
                locSqlFicha = locSqlFicha & Array16(loci).campo1 & ","
            End If
        Next loci

        locSqlFicha = Mid(locSqlFicha, 1, VB6Methods.Len6(locSqlFicha) - 1)
        locSqlFicha = locSqlFicha & ")"

        ' The day-first competence string is reformatted into a month-first literal inside #
        ' delimiters. locSqlFicha is kept in a form-level field and is not used directly in this
        ' method.
        locSqlFicha = locSqlFicha & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"


        ' Without a selection, the loop starts from snpWork's current position and does not
        ' rewind.
        If locSelecionou Then

            snpWork.MoveFirst()

        End If

        While snpWork.EOF = False

            If locCancela Then

                Exit While

            End If
            '        Ver se nao esta no mes de rescisao
            If VB6Methods.IsDate6(snpWork("dtRescisao").Value) Then
                ' Both sides are fixed-width yyyymm strings, so comparing them as text orders them
                ' by month. A rescission in the competence month or later is kept. An earlier one
                ' jumps to J and is skipped.
                If VB6Methods.Format6(snpWork("dtRescisao").Value, "yyyymm", 0, 0) >= VB6Methods.Format6(VB6Methods.Format6((mskdtCompetencia.Text), "00/0000", 0, 0), "yyyymm", 0, 0) Then
                    ' NAO PEGA DO MES DE RESCISAO
                Else
                    'SO PEGA LOTACOES VALIDAS ATE O MES DE RESCICAO
                    GoTo J
                End If

            End If

            BuscaValorFicha()

            ' Checked again because the user can cancel while BuscaValorFicha is running.
            If locCancela Then

                Exit While

            End If

            VB6Methods.DoEvents6()

            locRegistro = " I"

            locRegistro = locRegistro & " " & BuscaOrgao(snpWork("cdLotacao").Value, snpWork("nrNivel").Value)

            locRegistro = locRegistro & " " & snpWork("cdMatricula").Value & "/" & snpWork("Sqcontrato").Value

            locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("dtAdmissao").Value, "yyyymmdd", 0, 0)

            ' The vinculo code is padded to two digits first, then formatted as a two-character
            ' field.
            locRegistro = locRegistro & " " & VB6Methods.Format6(VB6Methods.Format6(BuscaVinculo(snpWork("cdVinculoEmpregaticio").Value), "00", 0, 0), "@@", 0, 0)

            locRegistro = locRegistro & " " & VB6Methods.Format6(mskdtCompetencia.FormattedText, "yyyymm", 0, 0)

            locRegistro = locRegistro & " " & "1"

            locRegistro = locRegistro & " " & "1"

            ' Values are written in cents with no decimal point, so 15.5 becomes 1550. The output
            ' order is 9, 13, 14, 10, 11, 12, 15, 16, which is not the array order.
            locString = locvalor9 * 100
            locRegistro = locRegistro & " " & locString

            locString = locvalor13 * 100
            locRegistro = locRegistro & " " & locString

            locString = locvalor14 * 100
            locRegistro = locRegistro & " " & locString

            locString = locvalor10 * 100
            locRegistro = locRegistro & " " & locString

            locString = locvalor11 * 100
            locRegistro = locRegistro & " " & locString

            locString = locvalor12 * 100
            locRegistro = locRegistro & " " & locString

            locString = locvalor15 * 100
            locRegistro = locRegistro & " " & locString

            locString = locvalor16 * 100
            locRegistro = locRegistro & " " & locString

            'Buscar valor indicador funcional
            glbItemSelect = BuscaIndicadorFuncional(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, snpWork("Pessoa").Value, 1003, locIndicaFuncional1003)
            ' BuscaIndicadorFuncional returns -1 when there is no indicator. A match adds four
            ' characters, a space, two digits and a space, as in " 07 ". No match adds two spaces.
            If glbItemSelect <> -1 Then
                locRegistro = locRegistro & " " & VB6Methods.Format6(glbItemSelect, "00", 0, 0) & " "
            Else
                locRegistro = locRegistro & "  "
            End If

            locRegistro = locRegistro & " "

            locRegistro = locRegistro & " "

            TiraEnter()

            VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)

            ' The caption shows the count before this record is added, unlike GeraPlano, which
            ' increments first.
            pnlAviso.Caption = "Aguarde...Gerando Remuneração " & VB6Methods.Format6(LocTotalReg, "0000000", 0, 0)

            LocTotalReg = LocTotalReg + 1

J:
            snpWork.MoveNext()

        End While

        ' The trailer and close run after a normal end or a cancel, so a cancelled run still
        ' returns True.
        GravaTrailler()

        VB6FileMethods.FileClose6(locNroArquivo)

        'deleta workd do ficha on line
        subTabWorkFuncionarioDelecao(locIndicaFuncional1003)


        GeraRemuneracaoCPV = True

' ROT is reached only from the failed verba query, with the result still False.
ROT:
    End Function

End Class
