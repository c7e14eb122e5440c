' Builds the trailer lines of a fixed-width output file from a layout table, and checks the bank
' and agency codes typed on the screen. MontaRegTrailerAgencia reads the layout rows for the
' chosen formatting code, fills a character array for each layout line and writes it to an already
' open file number. It relies on shared state being set before it runs: the array and its size,
' the file number, the totals, the sequence counter and the company recordset. The two Leave
' handlers turn an empty or zero code into "0", meaning all, and otherwise look up and show the
' matching name.
Imports SULibrary.modSULIB
Imports modRotinas
Imports SULibrary.modSUMSG
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRI
Imports Microsoft.VisualBasic.FileIO
Imports VBLibrary

Imports GP.Comum

Partial Public Class clrGeraLiquidos
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Writes one output line per distinct nrLinha of the trailer layout. Each layout row puts
    ''' nrTamanhoCampo characters into LinhaTrabalho, starting at nrColuna. PTipoRegistro has no
    ''' declared type and is put into the SQL text as it is.
    ''' </summary>
    Private Sub MontaRegTrailerAgencia(ByVal PTipoRegistro)

        Dim locLin As Short
        Dim locCol As Short
        Dim lngLoop As Short
        Dim intIndex As Short

        'verifica leiaute do trailer
        glbSQL = "SELECT * FROM FormatacaoArquivo WHERE cdFormatacao = " & CStr(Val(mskCdFormatacao.Text))
        ' Layout type 2 and record type 2 pick the trailer rows; ordering by line and then column
        ' lets the inner loop group rows by line.
        glbSQL = glbSQL & " AND cdTipoFormatacao = 2 "
        glbSQL = glbSQL & " AND nrSequenciaTipoRegistro = " & PTipoRegistro
        glbSQL = glbSQL & " and cdTipoRegistro = " & CStr(2) & " ORDER BY nrLinha, nrColuna"

        ' If the recordset cannot be opened, the method returns without writing anything.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpFormatacaoArquivo) Then
            Exit Sub
        End If

        Do While Not snpFormatacaoArquivo.EOF

            locLin = CShort(snpFormatacaoArquivo("nrLinha").Value)

            ' ReDim without Preserve resets every position from 0 to locNrBytesRegistro, so no
            ' line inherits characters from the previous one.
            ReDim LinhaTrabalho(locNrBytesRegistro)

            ' Consumes every consecutive row with the same nrLinha. This depends on the ORDER BY
            ' and on the EOF exit below.
            While locLin = snpFormatacaoArquivo("nrLinha").Value

                Select Case snpFormatacaoArquivo("cdCampo").Value

                    ' Processing date: MontaDataProcessamento sets locData, which is then
                    ' formatted with the cleaned mask and copied character by character.
                    Case 9001
                        MontaDataProcessamento()
                        LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                        locData = VB6Methods.Format6(locData, LocMascara, 0, 0)
                        locCol = snpFormatacaoArquivo("nrColuna").Value
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locCol) = Mid(locData, lngLoop, 1)
                            locCol = locCol + 1
                        Next

                    ' Recording time is taken from the current clock with the row's mask, not from
                    ' any stored value.
                    Case 9002
                        LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                        locDataGravacao = VB6Methods.Format6(Now, LocMascara, 0, 0)
                        locCol = snpFormatacaoArquivo("nrColuna").Value
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locCol) = Mid(locDataGravacao, lngLoop, 1)
                            locCol = locCol + 1
                        Next

                    ' Fills the whole field with zeros.
                    Case 9003 'complemento
                        locCol = snpFormatacaoArquivo("nrColuna").Value
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locCol) = "0"
                            locCol = locCol + 1
                        Next

                    ' Fills the whole field with spaces.
                    Case 9004 'complemento
                        locCol = snpFormatacaoArquivo("nrColuna").Value
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locCol) = " "
                            locCol = locCol + 1
                        Next

                    ' Right-aligns the total and pads it with zeros on the left. Example: field
                    ' size 10 and value "1234": while 3 < 10 - lngLoop, that is for lngLoop 1 to
                    ' 6, zeros are written, then 1, 2, 3, 4. If the value is longer than the
                    ' field, no zeros are written and only its leftmost characters fit.
                    Case 9005 'valor total
                        LocCampoTrabalho = Trim(VB6Methods.Str6(locValorTotal))
                        intIndex = 0
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VB6Methods.Len6(LocCampoTrabalho) - 1 <
                                snpFormatacaoArquivo("nrTamanhoCampo").Value - lngLoop Then
                                LinhaTrabalho(locCol) = "0"
                            Else
                                intIndex = intIndex + 1
                                LinhaTrabalho(locCol) = Mid(LocCampoTrabalho, intIndex, 1)
                            End If
                            locCol = locCol + 1
                        Next

                    ' The counter is incremented before it is written, so each 9006 field uses up
                    ' one new sequence number.
                    Case 9006 'num arquivo
                        locNumeroSequencial = locNumeroSequencial + 1
                        locCol = snpFormatacaoArquivo("nrColuna").Value
                        LocCampoTrabalho = Trim(VB6Methods.Str6(locNumeroSequencial))
                        intIndex = 0
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VB6Methods.Len6(LocCampoTrabalho) - 1 <
                                snpFormatacaoArquivo("nrTamanhoCampo").Value - lngLoop Then
                                LinhaTrabalho(locCol) = "0"
                            Else
                                intIndex = intIndex + 1
                                LinhaTrabalho(locCol) = Mid(LocCampoTrabalho, intIndex, 1)
                            End If
                            locCol = locCol + 1
                        Next

                    ' Record count, padded the same way as the total.
                    Case 9007 'num de registros
                        LocCampoTrabalho = Trim(VB6Methods.Str6(locTotalLancamentos))
                        intIndex = 0
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VB6Methods.Len6(LocCampoTrabalho) - 1 <
                                snpFormatacaoArquivo("nrTamanhoCampo").Value - lngLoop Then
                                LinhaTrabalho(locCol) = "0"
                            Else
                                intIndex = intIndex + 1
                                LinhaTrabalho(locCol) = Mid(LocCampoTrabalho, intIndex, 1)
                            End If
                            locCol = locCol + 1
                        Next


                    ' Literal text: the characters are copied straight from dsCampo for
                    ' nrTamanhoCampo positions.
                    Case 9008 'desc do campo (Literal)
                        LocCampoTrabalho =
                            Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                        LocCampoTrabalho =
                            funTiraAcentuacao(LocCampoTrabalho)
                        locCol = snpFormatacaoArquivo("nrColuna").Value
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locCol) =
                                Mid(snpFormatacaoArquivo("dsCampo").Value, lngLoop, 1)
                            locCol = locCol + 1
                        Next

                    ' Handled the same way as the 9008 literal.
                    Case 9999
                        LocCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                        LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
                        locCol = snpFormatacaoArquivo("nrColuna").Value
                        For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locCol) = Mid(snpFormatacaoArquivo("dsCampo").Value, lngLoop, 1)
                            locCol = locCol + 1
                        Next

                    ' Any other code reads a column of the company recordset, whose name
                    ' funBuscaCampo returns. Only codes below 9000 are then written by the block
                    ' below.
                    Case Else
                        LocCampoTrabalho = snpEmpresa(funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value)).Value
                End Select

                ' Codes of 9000 and above were already written in the Select above, so only
                ' company-data fields are formatted here, by tpCampo.
                If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
                    locCol = snpFormatacaoArquivo("nrColuna").Value

                    LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)

                    Select Case snpFormatacaoArquivo("tpCampo").Value
                        ' Alphanumeric: left-aligned, padded with spaces on the right, and cut off
                        ' at the field size.
                        Case "A"
                            LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
                            For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If lngLoop > VB6Methods.Len6(LocCampoTrabalho) Then
                                    LinhaTrabalho(locCol) = " "
                                Else
                                    LinhaTrabalho(locCol) = Mid(LocCampoTrabalho, lngLoop, 1)
                                End If
                                locCol = locCol + 1
                            Next
                        ' Numeric, date and time fields all use the same right-aligned zero
                        ' padding as the total. A tpCampo outside these four writes nothing.
                        Case "N"
                            intIndex = 0
                            For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If VB6Methods.Len6(LocCampoTrabalho) - 1 <
                                    snpFormatacaoArquivo("nrTamanhoCampo").Value - lngLoop Then
                                    LinhaTrabalho(locCol) = "0"
                                Else
                                    intIndex = intIndex + 1
                                    LinhaTrabalho(locCol) = Mid(LocCampoTrabalho, intIndex, 1)
                                End If
                                locCol = locCol + 1
                            Next
                        Case "D"
                            intIndex = 0
                            For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If VB6Methods.Len6(LocCampoTrabalho) - 1 <
                                    snpFormatacaoArquivo("nrTamanhoCampo").Value - lngLoop Then
                                    LinhaTrabalho(locCol) = "0"
                                Else
                                    intIndex = intIndex + 1
                                    LinhaTrabalho(locCol) = Mid(LocCampoTrabalho, intIndex, 1)
                                End If
                                locCol = locCol + 1
                            Next
                        Case "H"
                            intIndex = 0
                            For lngLoop = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If VB6Methods.Len6(LocCampoTrabalho) - 1 <
                                    snpFormatacaoArquivo("nrTamanhoCampo").Value - lngLoop Then
                                    LinhaTrabalho(locCol) = "0"
                                Else
                                    intIndex = intIndex + 1
                                    LinhaTrabalho(locCol) = Mid(LocCampoTrabalho, intIndex, 1)
                                End If
                                locCol = locCol + 1
                            Next
                    End Select
                End If
                snpFormatacaoArquivo.MoveNext()
                ' Leaving at EOF stops the While from reading nrLinha past the last row; the outer
                ' Do loop then ends as well.
                If snpFormatacaoArquivo.EOF Then Exit While
            End While

            ' Joins positions 0 through locNrBytesRegistro into the text of the line.
            linhaBordero = ""
            For lngLoop = 0 To locNrBytesRegistro
                linhaBordero = linhaBordero & LinhaTrabalho(lngLoop)
            Next
            ' Writes the line, followed by a line break, to the file number held in
            ' locNumeroArquivo, which must already be open.
            VB6FileMethods.FilePrintLine6(locNumeroArquivo, linhaBordero)

        Loop

    End Sub

    ''' <summary>
    ''' Normalises the agency code and shows either the agency name or "Todas".
    ''' </summary>
    Public Sub mskcdAgencia_Leave()

        Try
            If Not supValidaCampo(mskcdAgencia) Then Exit Sub

            ' An empty bank is treated as 0 (all banks) before the agency is checked.
            If mskcdBanco.Text = "" Then
                mskcdBanco.Text = "0"
            End If

            ' With every bank selected, the agency is forced to 0, since an agency number is only
            ' looked up together with a bank.
            If mskcdBanco.Text = "0" Then
                mskcdAgencia.Text = "0"
            End If

            If mskcdAgencia.Text = "" Then
                mskcdAgencia.Text = "0"
            End If

            ' Val makes entries like "000" count as zero, and the field is then shown as all
            ' agencies.
            If Val(mskcdAgencia.Text) = 0 Then
                mskcdAgencia.Text = "0"

                mskcdAgencia.Description = "Todas"
                Exit Sub
            End If

            'verifica o Cod da Agencia
            glbSQL = "Select * from Agencia"
            ' The agency is found by the pair of bank and agency numbers. Val turns the text into
            ' numbers before it goes into the SQL.
            glbSQL = glbSQL & " where nrBanco = " & CStr(Val(mskcdBanco.Text))
            glbSQL = glbSQL & " and nrAgencia = " & CStr(Val(mskcdAgencia.Text))

            Dim snp As DAORecordset

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp) Then
                Exit Sub
            End If

            ' An unknown agency shows an error, closes the recordset and sends focus back to the
            ' field.
            If snp.EOF Then
                supSMsgBox("Código da Agência Inexistente.", vbCritical)
                snp.Close()
                supVoltaCampo(mskcdAgencia)
                Exit Sub
            Else
                mskcdAgencia.Description = snp("NmAgencia").Value

            End If
            snp.Close()

        Catch excecao As Exception
            ' Any exception is passed to supTrataErro through the VB Err object.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdBanco_Leave()

        Try
            If Not supValidaCampo(mskcdBanco) Then Exit Sub

            If mskcdBanco.Text = "" Then
                mskcdBanco.Text = "0"
            End If

            ' Bank 0 means all banks and resets the agency to 0. The agency description is left as
            ' it was.
            If mskcdBanco.Text = "0" Then
                mskcdBanco.Description = "Todos"
                mskcdAgencia.Text = "0"
                Exit Sub
            End If


            'verifica o Cod do BCO
            glbSQL = "Select * from Banco where "
            ' Looks up the bank by its number only, turned into a number by Val.
            glbSQL = glbSQL & " nrBanco = " & CStr(Val(mskcdBanco.Text))

            Dim snp As DAORecordset

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp) Then
                Exit Sub
            End If

            ' An unknown bank shows an error, closes the recordset and sends focus back to the
            ' bank field.
            If snp.EOF Then
                supSMsgBox("Código do Banco Inexistente.", vbCritical)
                snp.Close()
                supVoltaCampo(mskcdBanco)
                Exit Sub
            Else
                mskcdBanco.Description = snp("nmBanco").Value
            End If

            snp.Close()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
