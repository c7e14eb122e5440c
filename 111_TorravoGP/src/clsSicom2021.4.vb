' Generates the FLPGO semicolon-separated payroll file. mGeraFLPGO first builds header and detail
' work tables, named from the given table name, through four helper steps. It then reads their
' join sorted by company, registration, contract and payment indicator. Each run of rows sharing
' that key yields one type-10 summary record with personal, pension, post and date fields plus
' credit, debit and net totals, followed by one line per positive-valued detail row. Critica
' validation runs before writing and is checked again after the loop; on success the trailing line
' break is removed and both work tables are dropped.
Option Explicit On
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CDLib
Imports SULibrary
Imports MasterLayout
Imports GP.Comum

Partial Class clsSicom2021
    Implements ISicomGera


    ''' <summary>
    ''' Returns -99 only after an error handled at TrataErro; every other exit (helper failure,
    ''' validation failure, cancellation, normal completion) leaves the Short at its default of 0.
    ''' </summary>
    Public Function mGeraFLPGO(ByVal parnmTabela As String) As Short

        '' Arquivo Rubricas de Folha de Pagamento
        Dim rsdllmtro As DAORecordset
        Dim nrHdl1 As Short
        Dim sqllmtro As String
        Dim nrArq As Short
        Dim rsParam As DAORecordset
        Dim logGeraRubrica As String
        Dim logVlrLiquido As String
        Dim logPagaFerias As String
        Dim lcdMensagem As String
        Dim vSql As String
        Dim lConta As Integer
        Dim ValorPasso As Integer
        Dim PassoInicial As Integer
        Dim PassoNegativo As Integer
        Dim pnlAviso As System.Windows.Forms.Panel
        Dim lblPorcentagem As VB6Label
        Dim LinhaAux As String
        Dim ChaveAtual As String
        Dim LinhaDetalhe As String
        Dim ChaveDetalhe As String
        Dim vBookMark
        Dim Matricula As String

        Dim codEmpresa As Integer
        Dim cdmatricula As Integer
        Dim sqcontrato As Integer
        Dim dtInclusao As Date

        Dim vlrTotalCredito As Decimal = 0
        Dim vlrTotalDebito As Decimal = 0
        Dim vlrTotalLiquido As Decimal = 0

        Dim glNomeTableHeader As String
        Dim glNomeTableDet As String

        Dim rsDet As DAORecordset

        Dim objGeraMatricula As New GeradorMatricula

        ' Work table names derive from the argument, e.g. "X" gives "X_HEADER" and "X_DETALHE";
        ' the same names are used by the query below and by the final drop calls.
        glNomeTableHeader = parnmTabela & "_HEADER"
        glNomeTableDet = parnmTabela & "_DETALHE"

        ' The four preparation steps run in order and each must return True to continue; they run
        ' before On Error is set, so their failures return 0 without reaching TrataErro.
        If mGeraFLPGO_CriaTabela_Header(glNomeTableHeader) = False Then
            Exit Function
        End If

        If mGeraFLPGO_CriaTabela_Detalhe(glNomeTableDet) = False Then
            Exit Function
        End If

        If mGeraFLPGO_Header(parnmTabela, glNomeTableHeader) = False Then
            Exit Function
        End If

        If mGeraFLPGO_Detalhe(parnmTabela, glNomeTableDet) = False Then
            Exit Function
        End If

        On Error GoTo TrataErro

        ' The header columns come through H.*, while the detail columns are aliased
        ' (tipoRegistroDet, indTipoPagamentoDet) so their names cannot collide with same-named
        ' header columns.
        sqllmtro = "SELECT H.*, D.tipoRegistro as tipoRegistroDet, D.indTipoPagamento as indTipoPagamentoDet, D.codRubrica, D.descTipoRubrica, D.vlrDetalhado, D.competenciaInicioValidadeRubrica, D.competenciaFimValidadeRubrica "
        sqllmtro = sqllmtro & "  FROM " & NomeDatabaseGPWork & ".DBO." & glNomeTableHeader & " H,  " & NomeDatabaseGPWork & ".DBO." & glNomeTableDet & " D"
        sqllmtro = sqllmtro & " WHERE H.cdEmpresa = D.cdEmpresa AND H.cdMatricula = D.cdMatricula AND H.Sqcontrato = D.Sqcontrato"
        ' Sorting by the four key columns first keeps every group contiguous, which the key-change
        ' test in the loop relies on; tipoRegistro ascending puts type 11 rows before type 12 rows
        ' within a group.
        sqllmtro = sqllmtro & " ORDER BY H.cdEmpresa, H.cdmatricula, H.sqcontrato, D.indTipoPagamento DESC, D.tipoRegistro "

        ' Proceeds only when the recordset call returns True (-1), since Not of that value is 0.
        If (Not supCreateRecordset(sqllmtro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSQLDataReader, modSUSQL.glbPlataforma, rsdllmtro)) = 0 Then

            If rsdllmtro.EOF = False Then

                ' Validation reads the whole result before anything is written, so a file is never
                ' started when Critica reports problems for FLPGO.
                Critica.ValidarCamposFLPGO(rsdllmtro)

                If Critica.ExisteCritica(Critica.FLPGO) Then
                    'Se ocorre erro, tenho que retornar Zero para na função MostraTela() sair do MessBox
                    'e chamar a mensagem da critica
                    mGeraFLPGO = 0
                    GoTo Sair
                End If

                ' Validation may leave the cursor elsewhere, so the reader is moved back to the
                ' first row before generation starts.
                rsdllmtro.MoveFirst()

                If rsdllmtro.EOF = True Then
                    mGeraFLPGO = 0
                    rsdllmtro.Close()
                    Exit Function
                End If

            End If

            'CHAVE DO HEADER
            'EMPRESA + MATRICULA + SQCONTRATO + IND TIPO PAGAMENTO (INDICADOR NORMAL, FERIAS OU EXTRA)

            ChaveDetalhe = ""

            Dim FileSystemObject As System.IO.StreamWriter

            ' Any previous file is deleted first, so opening the writer in append mode still
            ' starts from an empty file.
            If System.IO.File.Exists(glfDiretorio & "\FLPGO.CSV") = True Then
                System.IO.File.Delete(glfDiretorio & "\FLPGO.CSV")
            End If

            FileSystemObject = New StreamWriter(glfDiretorio & "\FLPGO.CSV", True)

            Using FileSystemObject

                ' An empty result produces a file containing only the line "99".
                If rsdllmtro.EOF = True Then
                    LinhaAux = "99"
                    FileSystemObject.WriteLine(LinhaAux)
                End If

                Do While Not rsdllmtro.EOF

                    ' PercentPosition drives the progress caption, formatted with no decimals,
                    ' e.g. 37.6 shows as 38%.
                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = String.Format("Aguarde... Gerando Arquivo Folha - {0:N0}%", rsdllmtro.PercentPosition)

                    TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()
                    DoEvents6()

                    ' Cancelling leaves the function through Using, so the writer is disposed; the
                    ' work tables are not dropped on this path.
                    If glfCancelaGeracao = True Then
                        Exit Function
                    End If

                    DoEvents6()

                    ' Group key: "10" plus company padded to 4 digits, registration to 9 and
                    ' contract to 2, then the payment indicator, e.g. company 12, registration
                    ' 345, contract 1, indicator "N" gives "10001200000003450 1" without the
                    ' space.
                    ChaveAtual = "10" & Format6(Trim(rsdllmtro("CdEmpresa").Value), "0000") & Format6(Trim(rsdllmtro("cdMatricula").Value), "000000000") & Format6(Trim(rsdllmtro("sqContrato").Value), "00") & rsdllmtro("indTipoPagamentoDet").Value

                    ' A key change marks the first row of a new group, where the type-10 summary
                    ' line is built before this row's own detail line.
                    If ChaveDetalhe <> ChaveAtual Then

                        ChaveDetalhe = ChaveAtual

                        codEmpresa = rsdllmtro("CdEmpresa").Value
                        cdmatricula = rsdllmtro("cdMatricula").Value
                        sqcontrato = rsdllmtro("sqContrato").Value
                        dtInclusao = rsdllmtro("dtInclusao").Value

                        ' The registration written on both summary and detail lines comes from
                        ' GeradorMatricula using company, registration, contract and inclusion
                        ' date of the group's first row.
                        Matricula = objGeraMatricula.GerarMatricula(codEmpresa, cdmatricula, sqcontrato, dtInclusao)

                        vlrTotalCredito = 0
                        vlrTotalDebito = 0
                        vlrTotalLiquido = 0

                        ' A copy of the first row's bookmark is kept so the cursor can return here
                        ' after the totals scan below.
                        vBookMark = CloneArray6(rsdllmtro.Bookmark, False)

                        LinhaDetalhe = "10" & Format6(Trim(rsdllmtro("CdEmpresa").Value), "0000") & Format6(Trim(rsdllmtro("cdMatricula").Value), "000000000") & Format6(Trim(rsdllmtro("sqContrato").Value), "00") & rsdllmtro("indTipoPagamentoDet").Value

                        ' Scans forward through every row of the group, adding type 11 values to
                        ' credits and type 12 values to debits; other record types do not affect
                        ' the totals.
                        Do While rsdllmtro.EOF = False And ChaveAtual = LinhaDetalhe
                            If rsdllmtro("tipoRegistroDet").Value = 11 Then
                                vlrTotalCredito = vlrTotalCredito + rsdllmtro("vlrDetalhado").Value
                            ElseIf rsdllmtro("tipoRegistroDet").Value = 12 Then
                                vlrTotalDebito = vlrTotalDebito + rsdllmtro("vlrDetalhado").Value
                            End If

                            rsdllmtro.MoveNext()
                            ' Stops before reading fields at end of file, since the key cannot be
                            ' rebuilt past the last row.
                            If rsdllmtro.EOF Then Exit Do

                            LinhaDetalhe = "10" & Format6(Trim(rsdllmtro("CdEmpresa").Value), "0000") & Format6(Trim(rsdllmtro("cdMatricula").Value), "000000000") & Format6(Trim(rsdllmtro("sqContrato").Value), "00") & rsdllmtro("indTipoPagamentoDet").Value
                        Loop

                        vlrTotalLiquido = vlrTotalCredito - vlrTotalDebito

                        ' Returning to the group's first row lets the summary fields be read from
                        ' it and lets the outer loop still emit detail lines for every row of the
                        ' group, the first included.
                        rsdllmtro.Bookmark = CloneArray6(vBookMark)
                        LinhaAux = "10"

                        LinhaAux += ";"

                        LinhaAux += Matricula
                        LinhaAux += ";"

                        LinhaAux += "C"
                        LinhaAux += ";"

                        LinhaAux = LinhaAux & rsdllmtro("indTipoPagamentoDet").Value
                        LinhaAux += ";"

                        ' The extra-payment description is only filled for indicator "E"; other
                        ' indicators get a single space so the field count stays fixed.
                        If rsdllmtro("indTipoPagamentoDet").Value = "E" Then
                            LinhaAux = LinhaAux & rsdllmtro("dscTipoPagExtra").Value
                        Else
                            LinhaAux += Space(1)
                        End If
                        LinhaAux += ";"

                        LinhaAux = LinhaAux & rsdllmtro("indSituacaoServidorPensionista").Value
                        LinhaAux += ";"

                        'SE NÃO FOR PENSIONISTA
                        If Trim(rsdllmtro("indSituacaoServidorPensionista").Value) = "O" Then
                            ' Only situation "O" repeats the situation code in this field.
                            LinhaAux = LinhaAux & rsdllmtro("indSituacaoServidorPensionista").Value
                        Else
                            LinhaAux += Space(1)
                        End If
                        LinhaAux += ";"

                        ' Pensioner records ("P") carry five instituting-servant fields; all other
                        ' situations write five blank fields so later columns keep their
                        ' positions.
                        If rsdllmtro("indSituacaoServidorPensionista").Value = "P" Then

                            ' Pension nature is coded 1 when EhIndPensionistaPrevidenciaria
                            ' accepts the flag, otherwise 2.
                            If EhIndPensionistaPrevidenciaria(rsdllmtro("In_pensao_nat_previdenciaria").Value) Then
                                LinhaAux += "1"
                            Else
                                LinhaAux += "2"
                            End If
                            LinhaAux += ";"

                            ' The instituting servant's CPF is left-padded to 11 digits.
                            LinhaAux += Format6(Trim(rsdllmtro("nrCPFInstituidor").Value), "00000000000")
                            LinhaAux += ";"

                            LinhaAux += Format6(rsdllmtro("datObitoInstituidor").Value, "DDMMYYYY")
                            LinhaAux += ";"

                            LinhaAux = LinhaAux & rsdllmtro("tipoDependencia").Value
                            LinhaAux += ";"

                            ' The dependency description is only written for dependency type "11";
                            ' the null check comes first so a null type never reaches the string
                            ' comparison.
                            If IsNull(rsdllmtro("tipoDependencia").Value) = False AndAlso rsdllmtro("tipoDependencia").Value = "11" Then
                                LinhaAux = LinhaAux & rsdllmtro("dscDependencia").Value
                                LinhaAux += ";"
                            Else
                                LinhaAux = LinhaAux + Space(1) + ";"
                            End If

                        Else
                            LinhaAux = LinhaAux + Space(1) + ";"
                            LinhaAux = LinhaAux + Space(1) + ";"
                            LinhaAux = LinhaAux + Space(1) + ";"
                            LinhaAux = LinhaAux + Space(1) + ";"
                            LinhaAux = LinhaAux + Space(1) + ";"
                        End If
                        ' This field is always written blank, whatever the situation.
                        LinhaAux = LinhaAux + Space(1) + ";"

                        ' The concession date is written only for situations "I" and "P" and only
                        ' when it is a valid date.
                        If IsDate6(rsdllmtro("DATCONCESSAOAPOSENTADORIAPENSAO").Value) = True And (Trim(rsdllmtro("indSituacaoServidorPensionista").Value) = "I" Or Trim(rsdllmtro("indSituacaoServidorPensionista").Value) = "P") Then
                            LinhaAux += Format6(rsdllmtro("DATCONCESSAOAPOSENTADORIAPENSAO").Value, "DDMMYYYY")
                        Else
                            LinhaAux += Space(1)
                        End If
                        LinhaAux += ";"

                        ' Post fields depend on situation: "I" uses RegraCargoInativo, any other
                        ' non-pensioner uses RegraCargoNaoPensionista, and "P" gets seven blank
                        ' fields joined by six separators.
                        If Trim(rsdllmtro("indSituacaoServidorPensionista").Value) <> "P" Then
                            If Trim(rsdllmtro("indSituacaoServidorPensionista").Value) = "I" Then
                                LinhaAux += RegraCargoInativo(rsdllmtro)
                            Else
                                LinhaAux += RegraCargoNaoPensionista(rsdllmtro)
                            End If

                        Else
                            LinhaAux += Space(1)
                            LinhaAux += ";"
                            LinhaAux += Space(1)
                            LinhaAux += ";"
                            LinhaAux += Space(1)
                            LinhaAux += ";"
                            LinhaAux += Space(1)
                            LinhaAux += ";"
                            LinhaAux += Space(1)
                            LinhaAux += ";"
                            LinhaAux += Space(1)
                            LinhaAux += ";"
                            LinhaAux += Space(1)
                        End If
                        LinhaAux += ";"

                        '' campo 18 de acumulo
                        If IsNullOrEmpty(rsdllmtro("indCessao").Value) Then
                            ' A null or empty cession indicator becomes a single space.
                            LinhaAux += Space(1)
                        Else
                            LinhaAux = LinhaAux & rsdllmtro("indCessao").Value
                        End If
                        LinhaAux += ";"

                        If Trim(rsdllmtro("dscLotacao").Value) <> "" And Trim(rsdllmtro("indSituacaoServidorPensionista").Value) <> "P" Then
                            ' Lotação is cut to its first 250 characters, trimmed, converted to
                            ' proper case and stripped of accents; pensioners and blank values get
                            ' a space.
                            LinhaAux += retiraAcentuacao(StrConv(Trim(Left(rsdllmtro("dscLotacao").Value, 250)), VbStrConv.ProperCase))
                        Else
                            LinhaAux += Space(1)
                        End If
                        LinhaAux += ";"

                        If IsNull(rsdllmtro("indSalaAula").Value) Then
                            LinhaAux += Space(1) + ";"
                        Else
                            LinhaAux &= rsdllmtro("indSalaAula").Value & ";"
                        End If

                        If Trim(rsdllmtro("indSituacaoServidorPensionista").Value) <> "P" Then
                            ' Weekly hours use the "00.00" pattern and the effective exercise date
                            ' is DDMMYYYY; pensioners get one space and eight spaces in these two
                            ' fields.
                            LinhaAux += Format6(rsdllmtro("vlrCargaHorariaSemanal").Value, "00.00")
                            LinhaAux += ";"
                            LinhaAux += Format6(rsdllmtro("DATEFETEXERCICIO").Value, "DDMMYYYY")
                        Else
                            LinhaAux += Space(1)
                            LinhaAux += ";"
                            LinhaAux += Space(8)
                        End If
                        LinhaAux += ";"

                        ' Commissioned dates are written only for sglCargo 2 or 3 with a valid
                        ' date, otherwise eight spaces keep the date width.
                        If IsDate6(rsdllmtro("datComissionado").Value) = True And (rsdllmtro("sglCargo").Value = 2 Or rsdllmtro("sglCargo").Value = 3) Then
                            LinhaAux += Format6(rsdllmtro("datComissionado").Value, "DDMMYYYY")
                        Else
                            LinhaAux += Space(8)
                        End If
                        LinhaAux += ";"

                        If IsDate6(rsdllmtro("datExclusao").Value) = True And Trim(rsdllmtro("indSituacaoServidorPensionista").Value) = "O" Then
                            ' Both dates become fixed-width "YYYYMM" text, so the string
                            ' comparison orders them by month, e.g. exclusion "202103" against
                            ' competence "202104" writes the date, while "202105" writes eight
                            ' spaces.
                            If Format6(Format6(rsdllmtro("datExclusao").Value, "DD/MM/YYYY"), "YYYYMM") <= Format6(Format6(glfdtCompetencia, "DD/MM/YYYY"), "YYYYMM") Then
                                LinhaAux += Format6(rsdllmtro("datExclusao").Value, "DDMMYYYY")
                            Else
                                LinhaAux += Space(8)
                            End If
                        Else
                            LinhaAux += Space(8)
                        End If

                        LinhaAux += ";"
                        If IsDate6(rsdllmtro("datComissionadoExclusao").Value) = True And (rsdllmtro("sglCargo").Value = 2 Or rsdllmtro("sglCargo").Value = 3) Then
                            LinhaAux += Format6(rsdllmtro("datComissionadoExclusao").Value, "DDMMYYYY")
                        Else
                            LinhaAux += Space(8)
                        End If
                        LinhaAux += ";"

                        ' Credit and debit totals are written as positive numbers with two
                        ' decimals.
                        LinhaAux += Format6(vlrTotalCredito, "0.00") & ";"
                        LinhaAux += Format6(vlrTotalDebito, "0.00") & ";"

                        ' Net value is written unsigned and its sign goes in the following flag,
                        ' e.g. credits 3000.00 and debits 3500.50 give "500.50;D", while zero or a
                        ' positive net gives "C".
                        Select Case Format6(vlrTotalLiquido, "0.00")

                            Case Is = 0
                                LinhaAux += Format6(vlrTotalLiquido, "0.00") & ";"
                                LinhaAux += "C"

                            Case Is < 0

                                LinhaAux += Format6(vlrTotalLiquido * -1, "0.00") & ";"
                                LinhaAux += "D"

                            Case Else

                                LinhaAux += Format6(vlrTotalLiquido, "0.00") & ";"
                                LinhaAux += "C"
                        End Select

                        LinhaAux += ";"

                        ' Each summary record is passed through Tira_Enter before writing so that
                        ' it goes out as a single line.
                        LinhaAux = Tira_Enter(LinhaAux)

                        FileSystemObject.WriteLine(LinhaAux)

                    End If

                    ' Only positive detail values produce a detail line, but zero and negative
                    ' rows were still counted in the group totals above.
                    If rsdllmtro("vlrDetalhado").Value > 0 Then

                        LinhaAux = rsdllmtro("tipoRegistroDet").Value & ";"
                        LinhaAux = LinhaAux & rsdllmtro("indTipoPagamentoDet").Value & ";"
                        LinhaAux = LinhaAux & Matricula & ";"
                        ' The rubric code is padded to 4 digits.
                        LinhaAux = LinhaAux & Format6(rsdllmtro("codRubrica").Value, "0000") & ";"

                        '' Dados somete se retorno de INATIVO ou PENSIONISTA

                        Select Case rsdllmtro("tipoRegistroDet").Value

                            Case 11

                                ' For credit rows the rubric description is written only for the
                                ' listed codes; every other code gets a single space.
                                Select Case rsdllmtro("codRubrica").Value
                                    Case 1099
                                        LinhaAux = LinhaAux & rsdllmtro("descTipoRubrica").Value
                                    Case 1299
                                        LinhaAux = LinhaAux & rsdllmtro("descTipoRubrica").Value
                                    Case 1899
                                        LinhaAux = LinhaAux & rsdllmtro("descTipoRubrica").Value
                                    Case 6129
                                        LinhaAux = LinhaAux & rsdllmtro("descTipoRubrica").Value
                                    Case 9939
                                        LinhaAux = LinhaAux & rsdllmtro("descTipoRubrica").Value
                                    Case 9989
                                        LinhaAux = LinhaAux & rsdllmtro("descTipoRubrica").Value
                                    Case Else
                                        LinhaAux += Space(1)
                                End Select

                            Case 12
                                ' For debit rows only codes 9222 and 9299 carry the description.
                                Select Case rsdllmtro("codRubrica").Value
                                    Case 9222
                                        LinhaAux = LinhaAux & rsdllmtro("descTipoRubrica").Value
                                    Case 9299
                                        LinhaAux = LinhaAux & rsdllmtro("descTipoRubrica").Value
                                    Case Else
                                        LinhaAux += Space(1)
                                End Select

                            Case Else
                                LinhaAux += Space(1)
                        End Select

                        LinhaAux += ";"
                        LinhaAux = LinhaAux & Format6(rsdllmtro("vlrDetalhado").Value, "0.00") & ";"

                        ' Line breaks inside field values are removed so each detail record stays
                        ' on one line of the file.
                        LinhaAux = LinhaAux.Replace(Environment.NewLine, "")

                        FileSystemObject.WriteLine(LinhaAux)

                    End If

                    ' Advances to the next row; a new key on that row triggers the next group's
                    ' summary line.
                    rsdllmtro.MoveNext()

                Loop

                ' Critica is checked again after writing, and a pending FLPGO criticism returns 0
                ' through Sair with the file left on disk.
                If Critica.ExisteCritica(Critica.FLPGO) Then
                    mGeraFLPGO = 0
                    GoTo Sair
                End If

            End Using

            ' Only after the last line break is removed are both work tables dropped and the
            ' function left with its default result.
            If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\FLPGO.CSV") = True Then
                mGera_Deleta_Tabela_GPWork(glNomeTableHeader)
                mGera_Deleta_Tabela_GPWork(glNomeTableDet)

                Exit Function
            End If


        End If

' Runtime errors roll back the current transaction, show the translated message and return -99.
TrataErro:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraFLPGO = -99

' Shared exit for the validation paths; the recordset is closed here only when it has not reached
' end of file.
Sair:
        FileClose6(nrArq)
        If Not rsdllmtro.EOF Then rsdllmtro.Close()
    End Function

End Class
