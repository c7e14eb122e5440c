' Writes the FLPGO.CSV payroll file into glfDiretorio from a header work table and a detail work
' table, which mGeraFLPGO first creates and fills through four helper calls in a fixed order,
' stopping at the first that fails. The joined rows are read in company, registration, contract
' and payment-type order. Each run of rows sharing those keys yields one type-10 header line, then
' one item line per row with a positive detail value. Header totals come from a look-ahead scan
' over the group, after which a saved bookmark returns the cursor to the group's first row.
' Critica validation runs before and after writing, and the work tables are dropped only when the
' final line-break removal succeeds.
Imports System.IO
Imports SULibrary
Imports SULibrary.modSUChave
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Support
Imports Torravo.GP.modGPLIB
Partial Friend Class clsSicom2020
    Implements ISicomGera

    'Variáveis locais

#Region "Métodos"

    ''' <summary>
    ''' Returns -99 only when the error path runs; every other exit, including a normal finish,
    ''' leaves the default 0, so callers cannot tell success from an early stop by the value alone.
    ''' </summary>
    Public Function mGeraFLPGO(ByVal parnmTabela As String) As Int16

        ' Forward cursor over the joined rows; it is read twice per group, once to total the
        ' values and once to write the item lines.
        Dim lfrsFLPGO As VBLibrary.DAORecordset = Nothing

        ' Stays 0 and is used only as the argument to FileClose6 at the end; the output goes
        ' through the StreamWriter.
        Dim pFolha As Int16

        Dim lfsql, lflinha As String
        ' lfsqContrato is the key of the row that opened the current group, and lfsqContratoAnt is
        ' the key of the row being scanned while totalling.
        Dim lfsqContratoAnt, lfsqContrato As String
        Dim lfsqMatricula As String
        ' Key of the group whose header was last written; it starts empty, so the first row always
        ' opens a group.
        Dim lfsqEmpresaAnt As String
        Dim lfvlrLiquido As Decimal
        Dim lfvlrVencidoDecimo As Decimal
        Dim lfvlrVencidoNaoDecimo As Decimal
        Dim lfRecordset As Object = Nothing

        pFolha = 0

        ' Work table names derive from the parameter, e.g. "X" gives X_HEADER and X_DETALHE; both
        ' are dropped after a successful run.
        Dim lfNmTabelaHeader As String = parnmTabela + "_HEADER"
        Dim lfNmTabelaDetalhe As String = parnmTabela + "_DETALHE"

        Dim GerarMatricula As New GeradorMatricula

        ' These four calls run before On Error is set, so a False from any of them exits with 0
        ' and no file is written.
        If Not mGeraFLPGO_CriaTabela_Header(lfNmTabelaHeader) Then
            Exit Function
        End If

        If Not mGeraFLPGO_CriaTabela_Detalhe(lfNmTabelaDetalhe) Then
            Exit Function
        End If

        If Not mGeraFLPGO_Header(parnmTabela, lfNmTabelaHeader) Then
            Exit Function
        End If

        If Not mGeraFLPGO_Detalhe(parnmTabela, lfNmTabelaDetalhe) Then
            Exit Function
        End If

        On Error GoTo err_mGeraFLPGO

        ' The grouping depends on this ordering: rows of one company, registration, contract and
        ' payment type arrive together, payment types descending, and within them detail record
        ' types ascending.
        lfsql = "SELECT H.*, D.tipoRegistro as tipoRegistroDet, D.indTipoPagamento as indTipoPagamentoDet, D.codRubrica, D.descTipoRubrica, D.vlrDetalhado "
        lfsql += "  FROM " & NomeDatabaseGPWork & ".DBO." & lfNmTabelaHeader & " H, " _
                 & " " & NomeDatabaseGPWork & ".DBO." & lfNmTabelaDetalhe & " D"
        lfsql += " WHERE H.cdEmpresa = D.cdEmpresa AND H.cdMatricula = D.cdMatricula AND H.Sqcontrato = D.Sqcontrato"
        lfsql += " ORDER BY H.cdEmpresa, H.cdmatricula, H.sqcontrato, D.indTipoPagamento DESC, D.tipoRegistro "

        ' If the recordset cannot be opened, control goes to the error path and the method returns
        ' -99.
        If Not supCreateRecordset(lfsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, lfrsFLPGO) Then
            GoTo err_mGeraFLPGO
        End If

        If Not lfrsFLPGO.EOF Then

            ' ValidarCamposFLPGO receives the recordset, and MoveFirst afterwards returns the
            ' cursor to the start; any validation error returns 0 before the CSV is touched.
            Critica.ValidarCamposFLPGO(lfrsFLPGO)
            If Critica.ExisteCritica(Critica.FLPGO) Then
                mGeraFLPGO = 0
                GoTo Proc_Sair
            End If

            lfrsFLPGO.MoveFirst()

            If lfrsFLPGO.EOF Then
                mGeraFLPGO = 0
                lfrsFLPGO.Close()

                Exit Function
            End If

        End If

        lfsqEmpresaAnt = ""

        ' Deleting first means the append-mode writer below always starts from an empty file.
        If System.IO.File.Exists(glfDiretorio + "\FLPGO.CSV") Then
            System.IO.File.Delete(glfDiretorio + "\FLPGO.CSV")
        End If

        Using lfArq As New StreamWriter(glfDiretorio + "\FLPGO.CSV", True)
            'Abrindo arquivo de saída
            If lfrsFLPGO.EOF Then
                lflinha = "99"
                lfArq.WriteLine(lflinha)
            End If
            While Not lfrsFLPGO.EOF

                ' The percentage is the 1-based position over the record count, e.g. position 49
                ' of 200 gives 50/200 = 0.25, shown as 25.
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha - " & CStr(CDbl(Format6((lfrsFLPGO.AbsolutePosition + 1) / lfrsFLPGO.RecordCount, "0.0000", 0, 0)) * 100) & "%"
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()

                DoEvents6()
                ' Cancelling returns 0 at once; leaving the Using block closes the partly written
                ' file, and the work tables are kept.
                If glfCancelaGeracao Then
                    Exit Function
                End If

                ' Cabeçalho
                DoEvents6()
                ' Key example: company 7, registration 123, contract 1 and payment type E give
                ' "10" + "0007" + "000000123" + "01" + "E" = 10000700000012301E.
                lfsqContrato = "10" + Format6(Trim(CStr(lfrsFLPGO("CdEmpresa").Value)), "0000", 0, 0) + Format6(Trim(CStr(lfrsFLPGO("cdMatricula").Value)), "000000000", 0, 0) + Format6(Trim(CStr(lfrsFLPGO("sqContrato").Value)), "00", 0, 0) & lfrsFLPGO("indTipoPagamentoDet").Value
                If lfsqEmpresaAnt <> lfsqContrato Then
                    'Totaliza os dados dos itens do pagto para informa valores do cabecalho
                    lfsqEmpresaAnt = lfsqContrato
                    Dim lfdtInclusao As DateTime = CDate(lfrsFLPGO("dtInclusao").Value)
                    ' The registration written on every line of this group is produced once here
                    ' from company, registration, contract and inclusion date.
                    lfsqMatricula = GerarMatricula.GerarMatricula(CInt(lfrsFLPGO("CdEmpresa").Value), CInt(lfrsFLPGO("cdMatricula").Value), CInt(lfrsFLPGO("sqContrato").Value), lfdtInclusao)
                    lfvlrLiquido = 0
                    lfvlrVencidoNaoDecimo = 0
                    lfvlrVencidoDecimo = 0


                    ' Saves the current bookmark so the cursor can return to the group's first row
                    ' after the totalling scan.
                    lfRecordset = CloneArray6(lfrsFLPGO.Bookmark, False)
                    lfsqContratoAnt = "10" + Format6(Trim(CStr(lfrsFLPGO("CdEmpresa").Value)), "0000", 0, 0) + Format6(Trim(CStr(lfrsFLPGO("cdMatricula").Value)), "000000000", 0, 0) + Format6(Trim(CStr(lfrsFLPGO("sqContrato").Value)), "00", 0, 0) & lfrsFLPGO("indTipoPagamentoDet").Value
                    ' Scans to the end of the group; the key is recomputed only while not at EOF,
                    ' and the EOF test ends the loop after the last row.
                    While (Not lfrsFLPGO.EOF And lfsqContrato = lfsqContratoAnt)
                        'Itens do pagamento
                        If lfrsFLPGO("tipoRegistroDet").Value = 11 Then 'Proventos
                            ' Type 11 values sum into lfvlrVencidoNaoDecimo and type 12 values
                            ' into lfvlrVencidoDecimo; other types add nothing.
                            lfvlrVencidoNaoDecimo += lfrsFLPGO("vlrDetalhado").Value
                        ElseIf lfrsFLPGO("tipoRegistroDet").Value = 12 Then 'Descontos
                            lfvlrVencidoDecimo += lfrsFLPGO("vlrDetalhado").Value
                        End If
                        lfrsFLPGO.MoveNext()

                        If Not lfrsFLPGO.EOF Then
                            lfsqContratoAnt = "10" + Format6(Trim(CStr(lfrsFLPGO("CdEmpresa").Value)), "0000", 0, 0) + Format6(Trim(CStr(lfrsFLPGO("cdMatricula").Value)), "000000000", 0, 0) + Format6(Trim(CStr(lfrsFLPGO("sqContrato").Value)), "00", 0, 0) & lfrsFLPGO("indTipoPagamentoDet").Value
                        End If
                    End While
                    ' Net is the type-11 total minus the type-12 total, e.g. 1000 + 500 in type 11
                    ' and 300 in type 12 give 1500 - 300 = 1200.
                    lfvlrLiquido = lfvlrVencidoNaoDecimo - lfvlrVencidoDecimo
                    ' Restoring the bookmark makes the header fields below read from the group's
                    ' first row, and lets the outer loop write an item line for each row of the
                    ' group.
                    lfrsFLPGO.Bookmark = CloneArray6(lfRecordset)

                    ' The header begins "10;", then the registration and the fixed "C"; each field
                    ' is followed by ";", and empty fields hold one space, or eight spaces for
                    ' dates.
                    lflinha = "10"
                    'tipo registro
                    lflinha += ";"
                    'Matricula
                    lflinha += lfsqMatricula
                    'Tipo de inscrição
                    lflinha += ";"
                    lflinha += "C"
                    'Fonte de Pagamento
                    lflinha += ";"
                    lflinha &= lfrsFLPGO("indTipoPagamentoDet").Value
                    lflinha += ";"
                    'Descricao do pagamento extra
                    If lfrsFLPGO("indTipoPagamentoDet").Value = "E" Then
                        lflinha &= lfrsFLPGO("dscTipoPagExtra").Value
                    Else
                        lflinha += Space(1)
                    End If
                    lflinha += ";"
                    'Situação do servidor
                    lflinha &= lfrsFLPGO("indSituacaoServidorPensionista").Value
                    lflinha += ";"
                    'Matrícula do Instituidor
                    If Trim(lfrsFLPGO("indSituacaoServidorPensionista").Value) = "O" Then
                        lflinha &= lfrsFLPGO("indSituacaoServidorPensionista").Value
                    Else
                        lflinha += Space(1)
                    End If
                    lflinha += ";"
                    'Vinculo com a previdencia
                    If lfrsFLPGO("indSituacaoServidorPensionista").Value = "P" Then
                        If EhIndPensionistaPrevidenciaria(lfrsFLPGO("In_pensao_nat_previdenciaria").Value) Then
                            lflinha += "1"
                        Else
                            lflinha += "2"
                        End If
                        lflinha += ";"
                        'CPF do Instituidor
                        lflinha += Format6(Trim(CStr(lfrsFLPGO("nrCPFInstituidor").Value)), "00000000000", 0, 0)
                        lflinha += ";"
                        'Data do Obito
                        lflinha += Format6(lfrsFLPGO("datObitoInstituidor").Value, "DDMMYYYY", 0, 0)
                        lflinha += ";"
                        'TIPO Dependencia
                        lflinha &= lfrsFLPGO("tipoDependencia").Value
                        lflinha += ";"
                        If Not IsNull(lfrsFLPGO("tipoDependencia").Value) AndAlso lfrsFLPGO("tipoDependencia").Value = "11" Then
                            lflinha &= lfrsFLPGO("dscDependencia").Value
                            lflinha += ";"
                        Else
                            lflinha += Space(1) & ";"

                        End If
                    Else
                        lflinha += Space(1) & ";"
                        lflinha += Space(1) & ";"
                        lflinha += Space(1) & ";"
                        lflinha += Space(1) & ";"
                        lflinha += Space(1) & ";"
                    End If
                    ' One blank field follows for every row, pensioner or not.
                    lflinha += Space(1) & ";"
                    'Data de concessao
                    If (IsDate6(lfrsFLPGO("DATCONCESSAOAPOSENTADORIAPENSAO").Value) And (Trim(lfrsFLPGO("indSituacaoServidorPensionista").Value) = "I" Or Trim(lfrsFLPGO("indSituacaoServidorPensionista").Value) = "P")) Then
                        lflinha += Format6(lfrsFLPGO("DATCONCESSAOAPOSENTADORIAPENSAO").Value, "DDMMYYYY", 0, 0)
                    Else
                        lflinha += Space(1)
                    End If
                    lflinha += ";"
                    If Trim(lfrsFLPGO("indSituacaoServidorPensionista").Value) <> "P" Then
                        If Trim(lfrsFLPGO("indSituacaoServidorPensionista").Value) = "I" Then
                            lflinha += RegraCargoInativo(lfrsFLPGO)

                        Else
                            lflinha += RegraCargoNaoPensionista(lfrsFLPGO)
                        End If

                    Else
                        lflinha += Space(1)
                        lflinha += ";"
                        lflinha += Space(1)
                        lflinha += ";"
                        lflinha += Space(1)
                        lflinha += ";"
                        lflinha += Space(1)
                        lflinha += ";"
                        lflinha += Space(1)
                        lflinha += ";"
                        lflinha += Space(1)
                        lflinha += ";"
                        lflinha += Space(1)
                    End If

                    lflinha += ";"

                    If IsNullOrEmpty(lfrsFLPGO("indCessao").Value) Then
                        lflinha += Space(1)
                    Else
                        lflinha &= lfrsFLPGO("indCessao").Value
                    End If
                    'Lotacao

                    lflinha += ";"
                    ' Workplace text is trimmed, cut to 250 characters, put in proper case and
                    ' stripped of accents; it is left blank for pensioners or when empty.
                    If Trim(lfrsFLPGO("dscLotacao").Value) <> "" And Trim(lfrsFLPGO("indSituacaoServidorPensionista").Value) <> "P" Then
                        lflinha += retiraAcentuacao(StrConv(Trim(Left(lfrsFLPGO("dscLotacao").Value, 250)), vbProperCase))
                    Else
                        lflinha = lflinha & Space(1)
                    End If


                    lflinha += ";"
                    If IsNull(lfrsFLPGO("indSalaAula").Value) Then
                        lflinha += Space(1) + ";"
                    Else
                        lflinha &= lfrsFLPGO("indSalaAula").Value & ";"
                    End If

                    'Carga horaria semanal
                    If Trim(lfrsFLPGO("indSituacaoServidorPensionista").Value) <> "P" Then
                        ' Weekly hours and start date apply only to non-pensioners; pensioners get
                        ' a one-space field and an eight-space field.
                        lflinha += Format6(lfrsFLPGO("vlrCargaHorariaSemanal").Value, "00.00", 0, 0)
                        lflinha += ";"
                        'Data inicio exercicio
                        lflinha += Format6(lfrsFLPGO("DATEFETEXERCICIO").Value, "DDMMYYYY", 0, 0)
                    Else
                        lflinha = lflinha & Space(1)
                        lflinha += ";"
                        lflinha += Space(8)
                    End If
                    lflinha += ";"
                    'Data Cargo em Comissao
                    If IsDate6(lfrsFLPGO("datComissionado").Value) And (lfrsFLPGO("sglCargo").Value = 2 Or lfrsFLPGO("sglCargo").Value = 3) Then

                        ' Commission dates are written only when sglCargo is 2 or 3 and the date
                        ' is valid, otherwise eight spaces; the commission end date below follows
                        ' the same rule.
                        lflinha += Format6(lfrsFLPGO("datComissionado").Value, "DDMMYYYY", 0, 0)
                    Else
                        lflinha += Space(8)
                    End If

                    lflinha += ";"
                    'Data rescisao
                    If IsDate6(lfrsFLPGO("datExclusao").Value) And Trim(lfrsFLPGO("indSituacaoServidorPensionista").Value) = "O" Then
                        ' Only situation O rows reach this test. Both dates become YYYYMM text of
                        ' equal length, so the string comparison orders them by month: an
                        ' exclusion in the competence month or earlier is written, and a later one
                        ' becomes eight spaces.
                        If Format6(Format6(lfrsFLPGO("datExclusao").Value, "DD/MM/YYYY", 0, 0), "YYYYMM", 0, 0) <= Format6(Format6(glfdtCompetencia, "DD/MM/YYYY", 0, 0), "YYYYMM", 0, 0) Then
                            lflinha += Format6(lfrsFLPGO("datExclusao").Value, "DDMMYYYY", 0, 0)
                        Else
                            lflinha += Space(8)
                        End If
                    Else
                        lflinha += Space(8)
                    End If
                    lflinha += ";"

                    'Data Exclusao Cargo em Comissao
                    If IsDate6(lfrsFLPGO("datComissionadoExclusao").Value) And (lfrsFLPGO("sglCargo").Value = 2 Or lfrsFLPGO("sglCargo").Value = 3) Then

                        lflinha += Format6(lfrsFLPGO("datComissionadoExclusao").Value, "DDMMYYYY", 0, 0)
                    Else
                        lflinha += Space(8)
                    End If

                    lflinha += ";"
                    'Valor vencido nao decimo terceiro
                    lflinha += Format6(lfvlrVencidoNaoDecimo, "0.00", 0, 0) & ";"
                    'Valor vencido decimo terceiro
                    lflinha += Format6(lfvlrVencidoDecimo, "0.00", 0, 0) & ";"
                    'Valor liquido
                    Dim valor As String = Format6(lfvlrLiquido, "0.00", 0, 0)
                    ' This compares formatted text, not the number. Under binary string comparison
                    ' a negative total such as -50.00 starts with "-", sorts before "0" and is
                    ' written as 50.00 with D, while zero and positive totals end with C.
                    Select Case valor

                        Case Is = "0"
                            lflinha += Format6(lfvlrLiquido, "0.00", 0, 0) & ";"
                            lflinha += "C"
                        Case Is < "0"
                            lflinha += Format6(lfvlrLiquido * -1, "0.00", 0, 0) & ";"
                            lflinha += "D"
                        Case Else
                            lflinha += Format6(lfvlrLiquido, "0.00", 0, 0) & ";"
                            lflinha += "C"
                    End Select

                    lflinha += ";"
                    lflinha = Tira_Enter(lflinha)

                    lfArq.WriteLine(lflinha)
                End If

                'Itens
                If lfrsFLPGO("vlrDetalhado").Value > 0 Then
                    ' Every row of the group, including the one that opened it, yields an item
                    ' line when its detail value is above zero; zero or negative values are
                    ' skipped. Example: type 11, payment type E and rubric 1099 give
                    ' 11;E;<registration>;1099;<description>;<value>;
                    lflinha = lfrsFLPGO("tipoRegistroDet").Value & ";"
                    lflinha &= lfrsFLPGO("indTipoPagamentoDet").Value & ";"
                    'Matricula
                    lflinha += lfsqMatricula + ";"
                    lflinha += Format6(lfrsFLPGO("codRubrica").Value, "0000", 0, 0) + ";"
                    Select Case lfrsFLPGO("tipoRegistroDet").Value

                        Case Is = 11
                            ' Only rubrics 1099, 1299, 1899, 6129, 9939 and 9989 under type 11,
                            ' and 9222 and 9299 under type 12, carry the rubric description; all
                            ' others get a single space.
                            Select Case lfrsFLPGO("codRubrica").Value
                                Case Is = 1099
                                    lflinha &= lfrsFLPGO("descTipoRubrica").Value
                                Case Is = 1299
                                    lflinha &= lfrsFLPGO("descTipoRubrica").Value
                                Case Is = 1899
                                    lflinha &= lfrsFLPGO("descTipoRubrica").Value
                                Case Is = 6129
                                    lflinha &= lfrsFLPGO("descTipoRubrica").Value
                                Case Is = 9939
                                    lflinha &= lfrsFLPGO("descTipoRubrica").Value
                                Case Is = 9989
                                    lflinha &= lfrsFLPGO("descTipoRubrica").Value
                                Case Else
                                    lflinha += Space(1)
                            End Select

                        Case Is = 12
                            Select Case lfrsFLPGO("codRubrica").Value
                                Case Is = 9222
                                    lflinha &= lfrsFLPGO("descTipoRubrica").Value
                                Case Is = 9299
                                    lflinha &= lfrsFLPGO("descTipoRubrica").Value
                                Case Else
                                    lflinha += Space(1)
                            End Select
                        Case Else
                            lflinha += Space(1)
                    End Select

                    lflinha += ";"
                    lflinha += Format6(lfrsFLPGO("vlrDetalhado").Value, "0.00", 0, 0) + ";"
                    ' Removing Environment.NewLine keeps a description that contains one from
                    ' splitting the item across lines.
                    lflinha = lflinha.Replace(Environment.NewLine, "")

                    lfArq.WriteLine(lflinha)
                End If
                ' Advances to the next row; the next iteration writes another header only if the
                ' key has changed.
                lfrsFLPGO.MoveNext()
            End While

            ' Validation is checked again after writing; errors return 0 and skip both the trim
            ' and the table drops, leaving the CSV on disk.
            If Critica.ExisteCritica(Critica.FLPGO) Then
                mGeraFLPGO = 0
                GoTo Proc_Sair
            End If

        End Using
        ' The work tables are dropped only when removing the last line break succeeds; if it
        ' fails, control falls into the error path and returns -99.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio + "\FLPGO.CSV") Then
            mGera_Deleta_Tabela_GPWork(lfNmTabelaHeader)
            mGera_Deleta_Tabela_GPWork(lfNmTabelaDetalhe)
            Exit Function
        End If

err_mGeraFLPGO:

        ' The error path calls supRollback, passes the translated error to supSMsgBox and sets
        ' -99, then continues into the cleanup below.
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
        mGeraFLPGO = -99

Proc_Sair:

        FileClose6(pFolha)

        ' The recordset is closed here only when it is not at EOF.
        If Not lfrsFLPGO.EOF() Then
            lfrsFLPGO.Close()
        End If

    End Function

#End Region
End Class
