' Saves the bank-credit settings typed on the form and lays out the repeating lines of a pay slip.
' GravaInstalacaoCredito looks up the InstalacaoCreditoBancario row for the fixed name 'BBRASIL -
' CCheque'. It then either updates that row or inserts it, using values from the text boxes. The
' four Imprime routines follow one pattern: for the layout entry TabPosicaoCampo(x), each prints
' up to nrRepeticoes lines from one table through its own ImprimeRepeticoes routine, and advances
' form-level row counters that are never reset here. Each routine saves locXlinha, leaves the next
' free line in locLinhaNova and restores locXlinha, so every field of a block starts on the same
' line. IncluiNovaLinha grows the shared locVerbas array and stores a copy of it in one of seven
' per-grid arrays.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUConst
Imports SULibrary.modSUDeclaracoes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmGeraContracheque
    Inherits frmBase

#Region " ContraCheque "

    ''' <summary>
    ''' Upserts the single 'BBRASIL - CCheque' row. A Dynaset read decides between UPDATE and
    ''' INSERT, the recordset is closed, and the built statement is passed back to
    ''' supCreateRecordset. A False result from either call ends the routine with no message.
    ''' </summary>
    Private Sub GravaInstalacaoCredito()
        'Chamado 51027
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "
        glbSQL = glbSQL & "'BBRASIL - CCheque'"

        ' snpInstalacaoCredito is a form-level recordset, and only its EOF state is used here.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoCredito) Then Exit Sub

        If Not snpInstalacaoCredito.EOF Then
            glbSQL = "UPDATE InstalacaoCreditoBancario SET "
            glbSQL = glbSQL & "NrConvenioEmpresa = '"
            ' Empty contract text is stored as one space rather than an empty string. Single
            ' quotes are doubled, so ab'c becomes ab''c inside the SQL literal.
            glbSQL = glbSQL & If(txtNrContrato.Text = vbNullString, Space(1), Replace(txtNrContrato.Text, "'", "''")) & "', "
            glbSQL = glbSQL & "NrConvenioLote = '"
            glbSQL = glbSQL & If(txtCdModalidade.Text = vbNullString, Space(1), Replace(txtCdModalidade.Text, "'", "''")) & "', "
            glbSQL = glbSQL & "NrAgenciaDebito = "
            ' Val takes only the leading number of the text, so '12-3' gives 12 and blank or
            ' non-numeric text gives 0. The agency goes in as an unquoted number.
            glbSQL = glbSQL & Val(txtNrAgencia.Text) & ", "
            glbSQL = glbSQL & "DgAgenciaDebito = '"
            ' Both check-digit columns always receive a single space, because no form field feeds
            ' them.
            glbSQL = glbSQL & Space(1) & "', "
            glbSQL = glbSQL & "NrContaDebito = '"
            ' The account is parsed with Val but written inside quotes, so '04521-X' is stored as
            ' '4521': leading zeros and trailing letters are lost.
            glbSQL = glbSQL & Val(txtNrConta.Text) & "', "
            glbSQL = glbSQL & "DgContaDebito = '"
            glbSQL = glbSQL & Space(1) & "', "
            glbSQL = glbSQL & "CdCompensacao = "
            glbSQL = glbSQL & Val(txtNrExtra.Text) & ", "
            glbSQL = glbSQL & "NrSequenciaArquivo = "
            glbSQL = glbSQL & Val(txtNrSqArquivo.Text) & ", "
            glbSQL = glbSQL & "NrContaSegmentoB = "
            glbSQL = glbSQL & Val(txtCdProduto.Text) & ", "
            glbSQL = glbSQL & "cdRelatorio = "
            glbSQL = glbSQL & Val(mskCdRelatorio.Text) & ", "

            'Chamado 51027
            glbSQL = glbSQL & "inFormadoras = "
            ' A checked box maps to -1, the VB value of True, and anything else maps to 0. This
            ' means a grayed checkbox (value 2) also stores 0.
            glbSQL = glbSQL & If(chkImprimeFormadoras.Value = 1, -1, 0) & ", "
            glbSQL = glbSQL & "nmFormadoras = '"
            ' The description is trimmed before quoting. Unlike the contract fields, an empty
            ' description is stored as an empty string, not a space.
            glbSQL = glbSQL & Replace(VB.Trim(txtDescricaoFormadoras.Text), "'", "''") & "' "
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "NmBanco = "
            glbSQL = glbSQL & "'BBRASIL - CCheque'"
        Else
            glbSQL = "INSERT INTO InstalacaoCreditoBancario ("
            glbSQL = glbSQL & "NmBanco, "
            glbSQL = glbSQL & "NrConvenioEmpresa, "
            glbSQL = glbSQL & "NrConvenioLote, "
            glbSQL = glbSQL & "NrAgenciaDebito, "
            glbSQL = glbSQL & "DgAgenciaDebito, "
            glbSQL = glbSQL & "NrContaDebito, "
            glbSQL = glbSQL & "DgContaDebito, "
            glbSQL = glbSQL & "NrContaSegmentoB, "
            glbSQL = glbSQL & "cdRelatorio, "
            glbSQL = glbSQL & "CdCompensacao, "
            glbSQL = glbSQL & "NrSequenciaArquivo, "

            'Chamado 51027
            glbSQL = glbSQL & "inFormadoras, "
            glbSQL = glbSQL & "nmFormadoras) VALUES ("
            glbSQL = glbSQL & "'BBRASIL - CCheque', "
            glbSQL = glbSQL & "'" & If(txtNrContrato.Text = vbNullString, Space(1), Replace(txtNrContrato.Text, "'", "''")) & "', "
            glbSQL = glbSQL & "'" & If(txtCdModalidade.Text = vbNullString, Space(1), Replace(txtCdModalidade.Text, "'", "''")) & "', "
            glbSQL = glbSQL & Val(txtNrAgencia.Text) & ", "
            glbSQL = glbSQL & "'" & Space(1) & "', "
            glbSQL = glbSQL & "'" & Val(txtNrConta.Text) & "', "
            glbSQL = glbSQL & "'" & Space(1) & "', "
            ' Values must follow the column list order: segment-B account, report code,
            ' compensation code, then file sequence. Reordering one list without the other swaps
            ' data between columns. The UPDATE branch orders them differently, which does not
            ' matter there because each column is named.
            glbSQL = glbSQL & Val(txtCdProduto.Text) & ", "
            glbSQL = glbSQL & Val(mskCdRelatorio.Text) & ", "
            glbSQL = glbSQL & Val(txtNrExtra.Text) & ", "
            glbSQL = glbSQL & Val(txtNrSqArquivo.Text) & ", "
            glbSQL = glbSQL & If(chkImprimeFormadoras.Value = 1, -1, 0) & ", "
            glbSQL = glbSQL & "'" & Replace(VB.Trim(txtDescricaoFormadoras.Text), "'", "''") & "')"
        End If
        ' The lookup recordset is closed before the statement is sent; it is not used after the
        ' existence check.
        snpInstalacaoCredito.Close()

        ' The same helper receives the UPDATE or INSERT with no recordset argument. Nothing here
        ' reports whether the write succeeded.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Prints one layout field's deduction lines from TabDesconto through
    ''' ImprimeRepeticoesDesconto. The routine has one row counter per column kind (locPDVerba,
    ''' locPDDVerba, locPDValor, locPDQuantidade, locPDRetificacao), so the columns of the same
    ''' block each walk the table on their own.
    ''' </summary>
    Private Sub ImprimeDescontos()


        Dim iPosicao As Short

        locSalvaLinha = locXlinha ' guarda a posicao da linha...
        ' Each pass aims at one printed line, and nrRepeticoes is the most lines this field may
        ' take.
        For iPosicao = 1 To TabPosicaoCampo(x).nrRepeticoes

            ' Stops once this column's counter has passed TabDesconto's upper bound. Code 120 has
            ' two counters, one for entries that print a description and one for entries that
            ' print only the code. Codes 127 and 216 have no bound test.
            If TabPosicaoCampo(x).nrCampoBoletim = 120 Then
                If TabPosicaoCampo(x).inImprimeDescricao Then
                    If locPDDVerba > UBound6(TabDesconto, 1) Then Exit For
                Else
                    If locPDVerba > UBound6(TabDesconto, 1) Then Exit For
                End If
            Else
                If TabPosicaoCampo(x).nrCampoBoletim = 124 Then
                    If locPDValor > UBound6(TabDesconto, 1) Then Exit For
                Else
                    If TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                        If locPDQuantidade > UBound6(TabDesconto, 1) Then Exit For
                    Else
                        If TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                            If locPDRetificacao > UBound6(TabDesconto, 1) Then Exit For
                        End If
                    End If
                End If
            End If


            If TabPosicaoCampo(x).nrCampoBoletim = 120 Or TabPosicaoCampo(x).nrCampoBoletim = 124 Or TabPosicaoCampo(x).nrCampoBoletim = 121 Or TabPosicaoCampo(x).nrCampoBoletim = 127 Or TabPosicaoCampo(x).nrCampoBoletim = 216 Or TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                ImprimeRepeticoesDesconto()
                locXlinha = locXlinha + 1
                ' Here a counter advances only after a line has printed. Codes 127 and 216 advance
                ' no counter, so they print once for every repetition.
                If TabPosicaoCampo(x).nrCampoBoletim = 120 And TabPosicaoCampo(x).inImprimeDescricao <> 0 Then
                    locPDDVerba = locPDDVerba + 1
                Else
                    If TabPosicaoCampo(x).nrCampoBoletim = 120 Then
                        locPDVerba = locPDVerba + 1
                    Else
                        If TabPosicaoCampo(x).nrCampoBoletim = 124 Then
                            locPDValor = locPDValor + 1
                        Else
                            If TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                                locPDQuantidade = locPDQuantidade + 1
                            Else
                                If TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                                    locPDRetificacao = locPDRetificacao + 1
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                iPosicao = iPosicao - 1
            End If

        Next iPosicao

        ' locLinhaNova keeps the line after the last one printed. locXlinha goes back to the saved
        ' start so the next field of the same block aligns with this one.
        locLinhaNova = locXlinha
        locXlinha = locSalvaLinha
    End Sub
    ''' <summary>
    ''' Appends one element to locVerbas and sizes grid trgVerbas(Index) to match. It then stores a
    ''' CloneArray6 of locVerbas in the array that belongs to that grid.
    ''' </summary>
    Private Sub IncluiNovaLinha(ByVal Index As Object)
        ' ReDim Preserve keeps the existing entries, and the new last element starts with default
        ' values.
        ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)
        ' Rows is set to the new upper bound, so growing from upper bound 4 gives 5 rows.
        trgVerbas(Index).Rows = UBound6(locVerbas, 1)
        trgVerbas(Index).Refresh(0)
        '*** Neste ponto fazemos a atribuição correta!!!
        If Index = 0 Or Index = 13 Then
            locVerbasSB = VB6Support.CloneArray6(Of typQualquer)(locVerbas, False)
        ElseIf Index = 1 Or Index = 12 Then
            locVerbasINSS = VB6Support.CloneArray6(Of typQualquer)(locVerbas, False)
        ElseIf Index = 2 Or Index = 11 Then
            locVerbasFGTS = VB6Support.CloneArray6(Of typQualquer)(locVerbas, False)
        ElseIf Index = 3 Or Index = 10 Then
            locVerbasIRRF = VB6Support.CloneArray6(Of typQualquer)(locVerbas, False)
        ElseIf Index = 4 Or Index = 9 Then
            locVerbasFgtsR = VB6Support.CloneArray6(Of typQualquer)(locVerbas, False)
        ElseIf Index = 5 Or Index = 8 Then
            locVerbasDepSF = VB6Support.CloneArray6(Of typQualquer)(locVerbas, False)
        Else
            locVerbasDepIR = VB6Support.CloneArray6(Of typQualquer)(locVerbas, False)
        End If
    End Sub
    ''' <summary>
    ''' Same walk as the deduction printer, but over TabProvento with the locPP counters and
    ''' ImprimeRepeticoesProvento. Here the counter step sits after the print test rather than
    ''' inside it.
    ''' </summary>
    Private Sub ImprimeProventos()
        Dim iPosicao As Short
        locSalvaLinha = locXlinha ' guarda a posicao da linha...

        For iPosicao = 1 To TabPosicaoCampo(x).nrRepeticoes

            If TabPosicaoCampo(x).nrCampoBoletim = 120 Then
                If TabPosicaoCampo(x).inImprimeDescricao Then
                    ' Code 120 with a description uses locPPDVerba and without one uses
                    ' locPPVerba; each stops at TabProvento's upper bound.
                    If locPPDVerba > UBound6(TabProvento, 1) Then Exit For
                Else
                    If locPPVerba > UBound6(TabProvento, 1) Then Exit For
                End If
            Else
                If TabPosicaoCampo(x).nrCampoBoletim = 124 Then
                    If locPPValor > UBound6(TabProvento, 1) Then Exit For
                Else
                    If TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                        If locPPQuantidade > UBound6(TabProvento, 1) Then Exit For
                    Else
                        If TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                            If locPPRetificacao > UBound6(TabProvento, 1) Then Exit For
                        End If
                    End If
                End If
            End If

            If TabPosicaoCampo(x).nrCampoBoletim = 120 Or TabPosicaoCampo(x).nrCampoBoletim = 124 Or TabPosicaoCampo(x).nrCampoBoletim = 121 Or TabPosicaoCampo(x).nrCampoBoletim = 127 Or TabPosicaoCampo(x).nrCampoBoletim = 216 Or TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                ImprimeRepeticoesProvento()
                locXlinha = locXlinha + 1
            Else
                iPosicao = iPosicao - 1
            End If

            ' This step runs on every pass, whether or not the field kind printed.
            If TabPosicaoCampo(x).nrCampoBoletim = 120 And TabPosicaoCampo(x).inImprimeDescricao <> 0 Then
                locPPDVerba = locPPDVerba + 1
            Else
                If TabPosicaoCampo(x).nrCampoBoletim = 120 Then
                    locPPVerba = locPPVerba + 1
                Else
                    If TabPosicaoCampo(x).nrCampoBoletim = 124 Then
                        locPPValor = locPPValor + 1
                    Else
                        If TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                            locPPQuantidade = locPPQuantidade + 1
                        Else
                            If TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                                locPPRetificacao = locPPRetificacao + 1
                            End If
                        End If
                    End If
                End If
            End If
        Next iPosicao

        ' Publishes the next free line and restores the block's starting line for the next field.
        locLinhaNova = locXlinha
        locXlinha = locSalvaLinha
    End Sub
    ''' <summary>
    ''' Same walk over TabProvvant, using the locPX counters and
    ''' ImprimeRepeticoesProventosVantagens. The counter steps after the print test, as in the
    ''' earnings printer.
    ''' </summary>
    Private Sub ImprimeProventosVantagens()
        Dim iPosicao As Short
        locSalvaLinha = locXlinha ' guarda a posicao da linha...
        For iPosicao = 1 To TabPosicaoCampo(x).nrRepeticoes

            If TabPosicaoCampo(x).nrCampoBoletim = 120 Then
                If TabPosicaoCampo(x).inImprimeDescricao Then
                    ' Code 120 with a description uses locPXDVerba and without one uses
                    ' locPXVerba; both stop past TabProvvant's upper bound.
                    If locPXDVerba > UBound6(TabProvvant, 1) Then Exit For
                Else
                    If locPXVerba > UBound6(TabProvvant, 1) Then Exit For
                End If
            Else
                If TabPosicaoCampo(x).nrCampoBoletim = 124 Then
                    If locPXValor > UBound6(TabProvvant, 1) Then Exit For
                Else
                    If TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                        If locPXQuantidade > UBound6(TabProvvant, 1) Then Exit For
                    Else
                        If TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                            If locPXRetificacao > UBound6(TabProvvant, 1) Then Exit For
                        End If
                    End If
                End If
            End If


            ' Codes 127 and 216 print without any bound test. The other four kinds print until
            ' their own counter runs past the table.
            If TabPosicaoCampo(x).nrCampoBoletim = 120 Or TabPosicaoCampo(x).nrCampoBoletim = 124 Or TabPosicaoCampo(x).nrCampoBoletim = 121 Or TabPosicaoCampo(x).nrCampoBoletim = 127 Or TabPosicaoCampo(x).nrCampoBoletim = 216 Or TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                ImprimeRepeticoesProventosVantagens()
                locXlinha = locXlinha + 1
            Else
                iPosicao = iPosicao - 1
            End If
            ' Counters advance on each pass, independent of the print test above.
            If TabPosicaoCampo(x).nrCampoBoletim = 120 And TabPosicaoCampo(x).inImprimeDescricao <> 0 Then
                locPXDVerba = locPXDVerba + 1
            Else
                If TabPosicaoCampo(x).nrCampoBoletim = 120 Then
                    locPXVerba = locPXVerba + 1
                Else
                    If TabPosicaoCampo(x).nrCampoBoletim = 124 Then
                        locPXValor = locPXValor + 1
                    Else
                        If TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                            locPXQuantidade = locPXQuantidade + 1
                        Else
                            If TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                                locPXRetificacao = locPXRetificacao + 1
                            End If
                        End If
                    End If
                End If
            End If

        Next
        ' The next free line goes to locLinhaNova, and locXlinha returns to the block's starting
        ' line.
        locLinhaNova = locXlinha
        locXlinha = locSalvaLinha
    End Sub
    ''' <summary>
    ''' Same walk over TabVantagem, using the locPV counters and ImprimeRepeticoesVantagem. The
    ''' counter steps after the print test, as in the earnings printer.
    ''' </summary>
    Private Sub ImprimeVantagens()
        locSalvaLinha = locXlinha ' guarda a posicao da linha...


        Dim iPosicao As Short


        For iPosicao = 1 To TabPosicaoCampo(x).nrRepeticoes

            If TabPosicaoCampo(x).nrCampoBoletim = 120 Then
                If TabPosicaoCampo(x).inImprimeDescricao Then
                    ' Code 120 with a description uses locPVDVerba and without one uses
                    ' locPVVerba; each stops at TabVantagem's upper bound.
                    If locPVDVerba > UBound6(TabVantagem, 1) Then Exit For
                Else
                    If locPVVerba > UBound6(TabVantagem, 1) Then Exit For
                End If
            Else
                If TabPosicaoCampo(x).nrCampoBoletim = 124 Then
                    If locPVValor > UBound6(TabVantagem, 1) Then Exit For
                Else
                    If TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                        If locPVQuantidade > UBound6(TabVantagem, 1) Then Exit For
                    Else
                        If TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                            If locPVRetificacao > UBound6(TabVantagem, 1) Then Exit For
                        End If
                    End If
                End If
            End If


            If TabPosicaoCampo(x).nrCampoBoletim = 120 Or TabPosicaoCampo(x).nrCampoBoletim = 124 Or TabPosicaoCampo(x).nrCampoBoletim = 121 Or TabPosicaoCampo(x).nrCampoBoletim = 127 Or TabPosicaoCampo(x).nrCampoBoletim = 216 Or TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                ImprimeRepeticoesVantagem()
                locXlinha = locXlinha + 1
            Else
                iPosicao = iPosicao - 1
            End If


            ' The matching counter moves one row on every pass of the loop.
            If TabPosicaoCampo(x).nrCampoBoletim = 120 And TabPosicaoCampo(x).inImprimeDescricao <> 0 Then
                locPVDVerba = locPVDVerba + 1
            Else
                If TabPosicaoCampo(x).nrCampoBoletim = 120 Then
                    locPVVerba = locPVVerba + 1
                Else
                    If TabPosicaoCampo(x).nrCampoBoletim = 124 Then
                        locPVValor = locPVValor + 1
                    Else
                        If TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                            locPVQuantidade = locPVQuantidade + 1
                        Else
                            If TabPosicaoCampo(x).dsIdentificacaoCampo = "inRetificacao" Then
                                locPVRetificacao = locPVRetificacao + 1
                            End If
                        End If
                    End If
                End If
            End If

        Next iPosicao


        ' Leaves the next free line in locLinhaNova and restores locXlinha for the following
        ' field.
        locLinhaNova = locXlinha
        locXlinha = locSalvaLinha

    End Sub
#End Region
End Class
