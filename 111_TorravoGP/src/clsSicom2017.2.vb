' Exports one payroll work table into FLPGO.CSV as semicolon-separated lines: a type 10 line for
' each payment row, type 11 lines for remuneration amounts and detailed remunerations, and type 12
' lines for discounts. The single method walks a recordset sorted by document, registration,
' contract, calculation type and record type. It moves back and forth with MoveNext, MovePrevious
' and bookmarks to merge paired rows and to gather the detail rows that follow a payment row. Most
' lines go through BaixaLogica.InsertBaixaLogicaDados and are written only when it accepts them,
' while Critica collects blocking messages that make the result 0. Shared inputs are cdEmpresa,
' IdBaixaLogica, glfDiretorio, glfdtCompetencia and glfCancelaGeracao.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Partial Class clsSicom2017
    Implements ISicomGera


    ''' <summary>
    ''' Builds FLPGO.CSV from the table named by parnmTabela. It returns -1 when the loop finished
    ''' without critiques, and 0 when validation critiques exist, the recordset is empty or the user
    ''' cancels. It returns -99 when execution reaches the error handler. The table name is
    ''' concatenated into the SQL text exactly as passed, with the work database prefix in front.
    ''' </summary>
    Public Function mGeraFLPGO(ByVal parnmTabela As String) As Short

        ' Snapshot recordset that the whole method navigates. Its position is the main shared
        ' state between the labelled sections below, so every GoTo assumes a particular current
        ' row.
        Dim rs As VBLibrary.DAORecordset
        Dim intNumArquivo As Short
        Dim strNomeArquivo As String
        Dim strSql As String
        Dim strLinha As String
        ' Bookmark of the second row of a merged pair of "D" rows. SalvaItensAgrupados returns to
        ' that row before writing the type 12 lines from the accumulated totals.
        Dim vntBookmark As Object
        ' True only for the iteration in which the current payment row was merged with the next
        ' one. It tells SalvaItensAgrupados to use the curvlr accumulators instead of the fields
        ' of the current row.
        Dim blnSalvaLinha As Boolean
        ' Key passed to InsertBaixaLogicaDados. It starts with the record type and then adds the
        ' document number, the person code, the rubric or discount code where there is one, the
        ' payment type and a verba code.
        Dim strChaveBaixaLogica As String
        Dim strSqContrato As String
        Dim strCodEmpresa As String
        Dim intCodEmpresa As Short
        ' The curvlr accumulators below hold the sum of the two merged rows. They are read only
        ' when blnSalvaLinha is True.
        Dim curvlrRemuneracaoBruta As Decimal
        Dim curvlrDeducoes As Decimal

        Dim curvlrAbateTeto As Decimal
        Dim curvlrLiquido As Decimal
        Dim curvlrRemun_01 As Decimal
        Dim curvlrRemun_02 As Decimal
        Dim curvlrRemun_03 As Decimal
        Dim curvlrRemun_04 As Decimal
        Dim curvlrRemun_05 As Decimal
        Dim curvlrRemun_06 As Decimal
        Dim curvlrRemun_07 As Decimal
        Dim curvlrRemun_08 As Decimal
        Dim curvlrRemun_09 As Decimal
        Dim curvlrRemun_10 As Decimal
        Dim curvlrRemun_11 As Decimal
        Dim curvlrRemun_12 As Decimal
        Dim curvlrRemun_13 As Decimal
        Dim curvlrRemun_14 As Decimal
        Dim curvlrRemun_15 As Decimal
        Dim curvlrRemun_16 As Decimal
        Dim curvlrRemun_17 As Decimal
        Dim curvlrRemun_18 As Decimal

        Dim curvlrRemun_99 As Decimal
        Dim curvlrDesc_50 As Decimal
        Dim curvlrDesc_51 As Decimal
        Dim curvlrDesc_52 As Decimal
        Dim curvlrDesc_53 As Decimal
        Dim curvlrDesc_54 As Decimal
        Dim curvlrDesc_55 As Decimal
        Dim curvlrDesc_59 As Decimal
        Dim curvlrDesc_63 As Decimal
        Dim curvlrDesc_64 As Decimal

        Dim curvlrDesc_65 As Decimal
        Dim curvlrDesc_66 As Decimal
        Dim curvlrDesc_76 As Decimal
        Dim curvlrDesc_99 As Decimal

        ' Running sum of detailed remuneration over consecutive 109 or 199 rows that share the
        ' same type 11 key, despite the _09 in its name.
        Dim dblVLRREMUNERACAODETALHADA_09 As Double
        Dim strCDMATRICULA As String
        ' strMatAnterior, intCodEmpresa and intTipoRemUltimaVerba remember the last pensioner
        ' critique raised. The same company, registration and rubric is then not reported twice in
        ' a row.
        Dim strMatAnterior As String
        Dim intConta As Short
        Dim intCodRubrica As Short
        Dim intTipoRemUltimaVerba As Short
        ' Bookmark of the last 109 or 199 row consumed for a payment. At the end of the iteration
        ' it is restored so that MoveNext resumes after those rows instead of reading them again
        ' as new rows.
        Dim vntBookAnt As Object

        ' Defaults to failure, so any Exit Function taken on cancel returns 0.
        mGeraFLPGO = 0
        On Error GoTo ErrorHandler

        '------------------------------------------------------------------------
        '--> modificado em 18/02/2019
        '------------------------------------------------------------------------
        strSql = "SELECT distinct " & NomeDatabaseGPWork & ".DBO." & parnmTabela & ".*, " & " 'C' as regime, "
        ' The debit/credit nature is computed in SQL for each row on its own. For example, gross
        ' 800 with deductions 950 gives 'D', and gross 950 with deductions 800 gives 'C'.
        strSql = strSql & " IIf((vlrRemuneracaoBruta - vlrDeducoes)  < 0, 'D', 'C') as natSaldoLiquido "
        strSql = strSql & ", CD_SIGLA_TCMG, TP_REQ_TCMG , DS_SIGLA_TCMG"

        strSql = strSql & " From " & NomeDatabaseGPWork & ".DBO." & parnmTabela
        ' This ordering is what the navigation depends on. Rows of one document, registration and
        ' contract are adjacent, and within them type 10 rows come before the 109 and 199 detail
        ' rows, because record types sort ascending.
        strSql = strSql & " ORDER BY nroDocumento, cdmatricula, sqcontrato, tpcalculo, tiporegistro "
        '-----------------------------------------------------------------------------------------
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) = -1 Then
            'Valida campos - FLPGO - FUNCIONAR ATIVO (COM CERTIDAO DE TEMPO )
            Critica.ValidarCamposFLPGO(rs)

            ' Validation runs before the file is opened, so critiques found here stop the export
            ' before anything is written.
            If Critica.ExisteCritica(Critica.FLPGO) Then
                mGeraFLPGO = 0
                GoTo SairFLPGO
            End If


            'Se existe empregado, inicia geracao do arquivo
            rs.MoveFirst()


            'Se não existe empregado, então sai
            If rs.EOF Then
                ' An empty result returns 0 and creates no CSV file.
                mGeraFLPGO = 0
                rs.Close()
                Exit Function
            End If

            '------------------------------------------------------------------------------------------
            intNumArquivo = FreeFile6(0)
            ' Abertura do Arquivo de Vinculos
            FileOpen6(intNumArquivo, glfDiretorio & "\" & "FLPGO" & ".CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' Moves back to the first row after validation has read through the recordset.
            rs.MoveFirst()


            '-----------------------------------------------------------------------------------------
            strNomeArquivo = "0"

            ' The remembered critique keys start empty, so the first invalid pensioner rubric is
            ' always reported.
            intCodEmpresa = 0
            strMatAnterior = ""
            intTipoRemUltimaVerba = 0

            ' These values are overwritten from each payment row before the pairing test reads
            ' them.
            strCDMATRICULA = "0"
            strSqContrato = "0"
            strCodEmpresa = "0"


            '---------------------------------------------------------------------------
            While Not rs.EOF

                ' Cleared on every iteration so a merged pair does not leak its totals into the
                ' next payment.
                blnSalvaLinha = False

                ' Trata somente dados relativos à remuneração de valores
                If Val(rs("tipoRegistro").Value) <= 100 Then
                    '------------------------------------------------------------------------------
                    'Atualiza porcentagem de advance na tela
                    With TceMGForms.frmTCMGGeraArquivos
                        ' Progress is (AbsolutePosition + 1) / RecordCount, formatted to four
                        ' decimals and then multiplied by 100. With 200 rows and position 49 this
                        ' gives 50 / 200 = 0.25, shown as 25%.
                        .pnlAviso.Caption = "Aguarde... Gerando Arquivo Folha - " & (Format6(CDbl(rs.AbsolutePosition + 1) / rs.RecordCount, "0.0000", 0, 0) * 100) & "%"
                        .pnlAviso.Refresh()
                    End With
                    ' Lets the form repaint and process a click on cancel before the flag below is
                    ' checked.
                    DoEvents6()

                    ' Cancelling leaves at once with the result still 0, and the CSV is left as
                    ' far as it was written.
                    If glfCancelaGeracao Then
                        Exit Function
                    End If

                    DoEvents6()


                    '-----------------------------------------------------------------------------------------
                    '28/09/2016
                    If rs("tipoRegistro").Value = 199 And strNomeArquivo = rs("nroDocumento").Value Then
                        strLinha = ""
                        GoTo _ProxRegOrg
                    End If

                    ' strNomeArquivo identifies the document in every line of this payment, and
                    ' the 109/199 and discount sections compare against it later.
                    If rs("tipoDocumento").Value = 1 Then
                        ' Document type 1 is zero-padded to eleven digits, so 123 becomes
                        ' 00000000123. Other types keep the first 14 characters of the trimmed
                        ' text.
                        strNomeArquivo = Format6(rs("nroDocumento").Value, "00000000000", 0, 0)
                    Else
                        strNomeArquivo = Left(Trim(rs("nroDocumento").Value), 14)
                    End If

                    ' The record 10 key has no rubric code, so it is document, person, payment
                    ' type and CDVERBA_OUTROS_99 after the literal 10.
                    strChaveBaixaLogica = CStr(10) & strNomeArquivo & rs("codReduzidoPessoa").Value & rs("indTipoPagamento").Value & rs("CDVERBA_OUTROS_99").Value
                    'Tipo Registro 10

                    strLinha = "10"
                    ' The type 10 line is built field by field with ";" separators. Blank or
                    ' absent values are written as spaces, so the number of columns does not
                    ' depend on the situation code.
                    strLinha = strLinha & ";"
                    strLinha = strLinha & strNomeArquivo

                    strLinha = strLinha & ";"
                    strLinha = strLinha & Format6(rs("codReduzidoPessoa").Value, "00000000000", 0, 0)

                    strLinha = strLinha & ";"
                    ' The regime field is the literal C, matching the constant regime column that
                    ' the query adds.
                    strLinha = strLinha & "C"

                    strLinha = strLinha & ";"
                    strLinha = strLinha & rs("indTipoPagamento").Value

                    strLinha = strLinha & ";"
                    strLinha = strLinha & rs("indSituacaoServidorPensionista").Value

                    strLinha = strLinha & ";"
                    ' The situation code is repeated in this column only when it is "O". Any other
                    ' situation gets a single space.
                    If Trim(rs("indSituacaoServidorPensionista").Value) = "O" Then
                        strLinha = strLinha & rs("indSituacaoServidorPensionista").Value
                    Else
                        strLinha = strLinha & Space(1)
                    End If
                    strLinha = strLinha & ";"
                    ' The concession date is written as DDMMYYYY only when the value is a valid
                    ' date and the situation is "I" or "P". Otherwise eight spaces keep the field
                    ' at date width.
                    If IsDate6(rs("DATCONCESSAOAPOSENTADORIAPENSAO").Value) And (Trim(rs("indSituacaoServidorPensionista").Value) = "I" Or Trim(rs("indSituacaoServidorPensionista").Value) = "P") Then
                        strLinha = strLinha & Format6(rs("DATCONCESSAOAPOSENTADORIAPENSAO").Value, "DDMMYYYY", 0, 0)
                    Else
                        strLinha = strLinha & Space(8)
                    End If
                    'apagado dia 16/06/2014
                    'Para pensionistas não enviamos
                    'achado dia 17/042014
                    strLinha = strLinha & ";"
                    ' Pensioner rows ("P") get blank cargo, code, description and request-type
                    ' fields, while all other situations fill them.
                    If Trim(rs("indSituacaoServidorPensionista").Value) <> "P" Then
                        'campo obrigatorio'achado dia 17/042014
                        strLinha = strLinha & Trim(Left(rs("dscCargo").Value, 120))
                        strLinha = strLinha & ";"

                        ' CD_SIGLA_TCMG is mapped to a three-letter code. A value not listed
                        ' appends nothing, which leaves an empty field between the separators.
                        Select Case rs("CD_SIGLA_TCMG").Value
                            Case 1
                                strLinha = strLinha & "CEF"
                            Case 2
                                strLinha = strLinha & "CRA"
                            Case 3
                                strLinha = strLinha & "CRR"
                            Case 4
                                strLinha = strLinha & "FPU"
                            Case 5
                                strLinha = strLinha & "EPU"
                            Case 6
                                strLinha = strLinha & "APO"
                            Case 7
                                strLinha = strLinha & "STP"
                            Case 8
                                strLinha = strLinha & "MIL"

                            Case 99
                                strLinha = strLinha & "OTC"
                        End Select
                        strLinha = strLinha & ";"
                        ' The free-text description is written only for code 99. It is trimmed
                        ' first and then cut to 150 characters.
                        If rs("CD_SIGLA_TCMG").Value = 99 Then
                            strLinha = strLinha & Left(Trim(rs("DS_SIGLA_TCMG").Value), 150)
                        Else
                            strLinha = strLinha & Space(1)
                        End If

                        strLinha = strLinha & ";"
                        strLinha = strLinha & rs("TP_REQ_TCMG").Value
                    Else

                        ' Four single-space fields stand in for cargo, code, description and
                        ' request type, so pensioner lines keep the same column count as other
                        ' lines.
                        strLinha = strLinha & Space(1)
                        strLinha = strLinha & ";"
                        strLinha = strLinha & Space(1)
                        strLinha = strLinha & ";"
                        strLinha = strLinha & Space(1)
                        strLinha = strLinha & ";"
                        strLinha = strLinha & Space(1)


                    End If
                    strLinha = strLinha & ";"
                    ' This column is written as a single space for every row.
                    strLinha = strLinha & Space(1)

                    'apagado dia 16/06/2014
                    'Para pensionistas não enviamos
                    strLinha = strLinha & ";"
                    ' The lotacao is written only when it is non-blank and the row is not a
                    ' pensioner. It is cut to 250 characters and then trimmed.
                    If Trim(rs("dscLotacao").Value) <> "" And Trim(rs("indSituacaoServidorPensionista").Value) <> "P" Then
                        strLinha = strLinha & Trim(Left(rs("dscLotacao").Value, 250))
                    Else
                        strLinha = strLinha & Space(1)
                    End If
                    'apagado dia 16/06/2014
                    'Para pensionistas não enviamos
                    'achado dia 17/042014
                    'campo obrigatorio'achado dia 17/042014
                    strLinha = strLinha & ";"
                    ' Non-pensioners get the weekly hours as two digits and the start date as
                    ' DDMMYYYY. Pensioners get one space and eight spaces in the same two columns.
                    If Trim(rs("indSituacaoServidorPensionista").Value) <> "P" Then
                        strLinha = strLinha & Format6(rs("vlrCargaHorariaSemanal").Value, "00", 0, 0)
                        strLinha = strLinha & ";"
                        strLinha = strLinha & Format6(rs("DATEFETEXERCICIO").Value, "DDMMYYYY", 0, 0)
                    Else
                        strLinha = strLinha & " "
                        strLinha = strLinha & ";"
                        strLinha = strLinha & Space(8)
                    End If


                    '------------------------------------------------------------------
                    strLinha = strLinha & ";"
                    ' The exclusion date applies only to situation "O" with a valid date.
                    If IsDate6(rs("DATEXCLUSÃO").Value) And Trim(rs("indSituacaoServidorPensionista").Value) = "O" Then
                        ' Both dates are turned into YYYYMM strings and compared as text, which
                        ' orders correctly because the width is fixed. An exclusion in the
                        ' competence month or earlier is written, and a later one becomes eight
                        ' spaces.
                        If Format6(Format6(rs("DATEXCLUSÃO").Value, "DD/MM/YYYY", 0, 0), "YYYYMM", 0, 0) <= Format6(Format6(glfdtCompetencia, "DD/MM/YYYY", 0, 0), "YYYYMM", 0, 0) Then
                            strLinha = strLinha & Format6(rs("DATEXCLUSÃO").Value, "DDMMYYYY", 0, 0)
                        Else
                            strLinha = strLinha & Space(8)
                        End If
                    Else
                        strLinha = strLinha & Space(8)
                    End If

                    '------------------------------------------------------------------
                    strLinha = strLinha & ";"
                    ' The registration, contract and company of this row are kept so the
                    ' look-ahead below can test whether the next row belongs to the same payment.
                    strCDMATRICULA = rs("cdMatricula").Value
                    strSqContrato = rs("Sqcontrato").Value
                    strCodEmpresa = rs("cdEmpresa").Value

                    ' Only rows with payment type "D" can be merged with the row that follows.
                    If rs("indTipoPagamento").Value = "D" Then

                        ' Looks ahead one row to test for a second "D" row of the same payment.
                        rs.MoveNext()

                        If rs.EOF Then
                            ' At the end of the recordset the cursor steps back onto the current
                            ' row, and the single-row path below handles it.
                            rs.MovePrevious()
                        Else
                            ' The next row must also be "D" and type 10, with the same
                            ' registration, contract and company. Its document number is formatted
                            ' to eleven digits here whatever its document type, before it is
                            ' compared with strNomeArquivo.
                            If rs("indTipoPagamento").Value = "D" And Val(rs("tipoRegistro").Value) = 10 And strNomeArquivo = Format6(rs("nroDocumento").Value, "00000000000", 0, 0) And strCDMATRICULA = rs("cdMatricula").Value And strSqContrato = rs("Sqcontrato").Value And strCodEmpresa = rs("cdEmpresa").Value Then
                                ' The bookmark is copied as a byte array so that later moves do
                                ' not change the saved position.
                                vntBookmark = CloneArray6(Of Byte)(rs.Bookmark, False)

                                blnSalvaLinha = True
                                ' Every accumulator is reset before the pair is summed, so values
                                ' from an earlier pair cannot carry over.
                                curvlrRemuneracaoBruta = 0
                                curvlrDeducoes = 0
                                curvlrAbateTeto = 0
                                curvlrRemun_01 = 0
                                curvlrRemun_02 = 0
                                curvlrRemun_03 = 0
                                curvlrRemun_04 = 0
                                curvlrRemun_05 = 0
                                curvlrRemun_06 = 0
                                curvlrRemun_07 = 0
                                curvlrRemun_08 = 0
                                curvlrRemun_09 = 0
                                curvlrRemun_10 = 0
                                curvlrRemun_11 = 0
                                curvlrRemun_12 = 0
                                curvlrRemun_13 = 0
                                curvlrRemun_14 = 0
                                curvlrRemun_15 = 0
                                curvlrRemun_16 = 0
                                curvlrRemun_17 = 0
                                curvlrRemun_18 = 0
                                curvlrRemun_99 = 0
                                curvlrDesc_50 = 0
                                curvlrDesc_51 = 0
                                curvlrDesc_52 = 0
                                curvlrDesc_53 = 0
                                curvlrDesc_54 = 0
                                curvlrDesc_55 = 0
                                curvlrDesc_59 = 0
                                curvlrDesc_63 = 0
                                curvlrDesc_64 = 0
                                curvlrDesc_65 = 0


                                curvlrDesc_66 = 0
                                curvlrDesc_76 = 0
                                curvlrDesc_99 = 0
                                ' Steps back to the first row of the pair to load its amounts.
                                rs.MovePrevious()

                                ' The first row's values are assigned, and the second row's values
                                ' are added after the next MoveNext.
                                curvlrRemuneracaoBruta = rs("vlrRemuneracaoBruta").Value
                                curvlrDeducoes = rs("vlrDeducoes").Value
                                curvlrAbateTeto = rs("VLRABATETETO").Value
                                curvlrLiquido = rs("vlrRemuneracaoLiquida").Value

                                curvlrRemun_01 = rs("VLREM_01").Value
                                curvlrRemun_02 = rs("VLREM_02").Value
                                curvlrRemun_03 = rs("VLREM_03").Value
                                curvlrRemun_04 = rs("VLREM_04").Value
                                curvlrRemun_05 = rs("VLREM_05").Value
                                curvlrRemun_06 = rs("VLREM_06").Value
                                curvlrRemun_07 = rs("VLREM_07").Value
                                curvlrRemun_08 = rs("VLREM_08").Value
                                curvlrRemun_09 = rs("VLREM_09").Value
                                curvlrRemun_10 = rs("vlRem_10").Value
                                curvlrRemun_11 = rs("vlRem_11").Value
                                curvlrRemun_12 = rs("vlRem_12").Value
                                curvlrRemun_13 = rs("vlRem_13").Value
                                curvlrRemun_14 = rs("vlRem_14").Value
                                curvlrRemun_15 = rs("vlRem_15").Value
                                curvlrRemun_16 = rs("vlRem_16").Value
                                curvlrRemun_17 = rs("vlRem_17").Value
                                curvlrRemun_18 = rs("vlRem_18").Value
                                curvlrRemun_99 = rs("VLREM_99").Value

                                curvlrDesc_50 = rs("VLDESC_50").Value
                                curvlrDesc_51 = rs("VLDESC_51").Value
                                curvlrDesc_52 = rs("VLDESC_52").Value
                                curvlrDesc_53 = rs("VLDESC_53").Value
                                curvlrDesc_54 = rs("VLDESC_54").Value
                                curvlrDesc_55 = rs("VLDESC_55").Value
                                curvlrDesc_59 = rs("VLDESC_59").Value
                                curvlrDesc_63 = rs("VLDESC_63").Value
                                curvlrDesc_64 = rs("VLDESC_64").Value

                                curvlrDesc_65 = rs("VLDESC_65").Value
                                curvlrDesc_66 = rs("VLDESC_66").Value
                                curvlrDesc_76 = rs("VLDESC_76").Value
                                curvlrDesc_99 = rs("VLDESC_99").Value


                                ' From here on the cursor stays on the second row of the pair. The
                                ' type 11 loop reads fields such as codReduzidoPessoa and the
                                ' pensioner _99 test from this row.
                                rs.MoveNext()

                                ' Each total is first row plus second row. For example, gross 1000
                                ' and 500 give 1500, and deductions 200 and 1800 give 2000.
                                curvlrRemuneracaoBruta = curvlrRemuneracaoBruta + rs("vlrRemuneracaoBruta").Value

                                curvlrDeducoes = curvlrDeducoes + rs("vlrDeducoes").Value

                                curvlrAbateTeto = curvlrAbateTeto + rs("VLRABATETETO").Value

                                curvlrLiquido = curvlrLiquido + rs("vlrRemuneracaoLiquida").Value


                                curvlrRemun_01 = curvlrRemun_01 + rs("VLREM_01").Value
                                curvlrRemun_02 = curvlrRemun_02 + rs("VLREM_02").Value
                                curvlrRemun_03 = curvlrRemun_03 + rs("VLREM_03").Value
                                curvlrRemun_04 = curvlrRemun_04 + rs("VLREM_04").Value
                                curvlrRemun_05 = curvlrRemun_05 + rs("VLREM_05").Value
                                curvlrRemun_06 = curvlrRemun_06 + rs("VLREM_06").Value
                                curvlrRemun_07 = curvlrRemun_07 + rs("VLREM_07").Value
                                curvlrRemun_08 = curvlrRemun_08 + rs("VLREM_08").Value
                                curvlrRemun_09 = curvlrRemun_09 + rs("VLREM_09").Value

                                curvlrRemun_10 = curvlrRemun_10 + rs("vlRem_10").Value
                                curvlrRemun_11 = curvlrRemun_11 + rs("vlRem_11").Value
                                curvlrRemun_12 = curvlrRemun_12 + rs("vlRem_12").Value
                                curvlrRemun_13 = curvlrRemun_13 + rs("vlRem_13").Value
                                curvlrRemun_14 = curvlrRemun_14 + rs("vlRem_14").Value
                                curvlrRemun_15 = curvlrRemun_15 + rs("vlRem_15").Value
                                curvlrRemun_16 = curvlrRemun_16 + rs("vlRem_16").Value
                                curvlrRemun_17 = curvlrRemun_17 + rs("vlRem_17").Value
                                curvlrRemun_18 = curvlrRemun_18 + rs("vlRem_18").Value
                                curvlrRemun_99 = curvlrRemun_99 + rs("VLREM_99").Value

                                'Desconto
                                curvlrDesc_50 = curvlrDesc_50 + rs("VLDESC_50").Value
                                curvlrDesc_51 = curvlrDesc_51 + rs("VLDESC_51").Value
                                curvlrDesc_52 = curvlrDesc_52 + rs("VLDESC_52").Value
                                curvlrDesc_53 = curvlrDesc_53 + rs("VLDESC_53").Value
                                curvlrDesc_54 = curvlrDesc_54 + rs("VLDESC_54").Value
                                curvlrDesc_55 = curvlrDesc_55 + rs("VLDESC_55").Value
                                curvlrDesc_59 = curvlrDesc_59 + rs("VLDESC_59").Value
                                curvlrDesc_63 = curvlrDesc_63 + rs("VLDESC_63").Value
                                curvlrDesc_64 = curvlrDesc_64 + rs("VLDESC_64").Value

                                curvlrDesc_65 = curvlrDesc_65 + rs("VLDESC_65").Value


                                curvlrDesc_66 = curvlrDesc_66 + rs("VLDESC_66").Value

                                curvlrDesc_76 = curvlrDesc_76 + rs("VLDESC_76").Value
                                curvlrDesc_99 = curvlrDesc_99 + rs("VLDESC_99").Value
                                ' Grava tipo de registro 10


                                strLinha = strLinha & Format6(curvlrRemuneracaoBruta, "0.00", 0, 0)
                                strLinha = strLinha & ";"
                                ' The nature letter comes from the second row's own SQL value, not
                                ' from the combined totals.
                                strLinha = strLinha & rs("natSaldoLiquido").Value
                                strLinha = strLinha & ";"
                                ' The net amount is written as the absolute value of gross minus
                                ' deductions. With the totals above, 1500 - 2000 = -500, written
                                ' as 500.00.
                                strLinha = strLinha & Format6(If(curvlrRemuneracaoBruta - curvlrDeducoes < 0, (curvlrRemuneracaoBruta - curvlrDeducoes) * -1, curvlrRemuneracaoBruta - curvlrDeducoes), "0.00", 0, 0)
                                strLinha = strLinha & ";"
                                strLinha = strLinha & Format6(curvlrDeducoes, "0.00", 0, 0)

                                ' When the logical-deletion insert rejects the line, the type 10
                                ' line is not written. The type 11 and 12 lines for this pair are
                                ' skipped as well, because control jumps to the end of the
                                ' iteration.
                                If Not BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.FLPGO, cdEmpresa, strChaveBaixaLogica, strLinha, 10) Then
                                    GoTo _AntesProxRegFLPGO
                                End If

                                FilePrintLine6(intNumArquivo, strLinha)

                                ' Grava tipo de registro 11
                                'Tipo Registro 11
                                For intConta = 1 To 18
                                    ' Cancel is checked on every pass of the type 11 loop, which
                                    ' runs codes 1 to 18.
                                    If glfCancelaGeracao Then
                                        Exit Function
                                    End If
                                    DoEvents6()

                                    ' The type 11 key adds the two-digit loop code, so each
                                    ' remuneration type gets its own logical-deletion entry.
                                    strChaveBaixaLogica = CStr(11) & strNomeArquivo & rs("codReduzidoPessoa").Value & Format6(intConta, "00", 0, 0) & rs("indTipoPagamento").Value & rs("CDVERBA_OUTROS_99").Value

                                    strLinha = "11"
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & strNomeArquivo

                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("codReduzidoPessoa").Value, "00000000000", 0, 0)

                                    strLinha = strLinha & ";"
                                    'Num_de_Rubrica
                                    If Trim(rs("indSituacaoServidorPensionista").Value) = "P" Then
                                        ' For pensioners the rubric is the first positive total in
                                        ' the order 02, 06, 09, 13, 14, 17. At most one of these
                                        ' codes is written.
                                        If curvlrRemun_02 > 0 Then
                                            strLinha = strLinha & "02"
                                        ElseIf curvlrRemun_06 > 0 Then
                                            strLinha = strLinha & "06"
                                        ElseIf curvlrRemun_09 > 0 Then
                                            strLinha = strLinha & "09"
                                        ElseIf curvlrRemun_13 > 0 Then
                                            strLinha = strLinha & "13"
                                        ElseIf curvlrRemun_14 > 0 Then
                                            strLinha = strLinha & "14"
                                        ElseIf curvlrRemun_17 > 0 Then
                                            strLinha = strLinha & "17"


                                        ElseIf rs("vlrRemuneracaoDetalhada_99").Value > 0 Or rs("VLREM_99").Value > 0 Then
                                            'Achado dia 16/052014:
                                            'Não mandar remuneração tipo 50-99
                                            'Exceto para tipo remuneração fora ordinária
                                            'Obs.: Esse pedido vale para pensionista
                                            GoTo _ReadProxRegimeRemun_Pensionista
                                        Else
                                            '_Para = 1,3,4,5,7,8,10,11,12,15,16,18
                                            If curvlrRemun_01 > 0 Then
                                                ' The first positive code outside the accepted set
                                                ' is used in the critique text. If none is positive,
                                                ' intCodRubrica keeps whatever value it held before.
                                                intCodRubrica = 1
                                            ElseIf curvlrRemun_03 > 0 Then
                                                intCodRubrica = 3
                                            ElseIf curvlrRemun_04 > 0 Then
                                                intCodRubrica = 4
                                            ElseIf curvlrRemun_05 > 0 Then
                                                intCodRubrica = 5
                                            ElseIf curvlrRemun_07 > 0 Then
                                                intCodRubrica = 7
                                            ElseIf curvlrRemun_08 > 0 Then
                                                intCodRubrica = 8
                                                'achado no dia 05/03/2014
                                            ElseIf curvlrRemun_10 > 0 Then
                                                intCodRubrica = 10
                                            ElseIf curvlrRemun_11 > 0 Then
                                                intCodRubrica = 11
                                            ElseIf curvlrRemun_12 > 0 Then
                                                intCodRubrica = 12

                                            ElseIf curvlrRemun_15 > 0 Then
                                                intCodRubrica = 15
                                            ElseIf curvlrRemun_16 > 0 Then
                                                intCodRubrica = 16
                                            ElseIf curvlrRemun_18 > 0 Then
                                                intCodRubrica = 18
                                            End If

                                            ' A critique is added only when the company,
                                            ' registration or rubric differs from the last one
                                            ' reported. Consecutive invalid rows for the same
                                            ' person and code therefore produce one message.
                                            If (cdEmpresa <> intCodEmpresa Or rs("cdMatricula").Value <> strMatAnterior Or intTipoRemUltimaVerba <> intCodRubrica) Then

                                                intCodEmpresa = cdEmpresa
                                                strMatAnterior = Trim(rs("cdMatricula").Value)
                                                intTipoRemUltimaVerba = intCodRubrica

                                                'Rubricas inválidas para pensionista
                                                Critica.AdicionarCriticaImpeditiva(Critica.FLPGO, "Empr.= " & cdEmpresa & " Matrícula: " & rs("cdMatricula").Value & "-" & rs("Sqcontrato").Value & "")

                                                Critica.AdicionarCriticaImpeditiva(Critica.FLPGO, "         Tipo de remuneração (" & Format6(intCodRubrica, "00", 0, 0) & ") inválida para Pensionista, deve ser (02,06,09,13,14,17 ou 99).")

                                                ' The line written here stops after the rubric
                                                ' field. It has no description or amount, and it
                                                ' goes to the CSV without passing through
                                                ' InsertBaixaLogicaDados.
                                                FilePrintLine6(intNumArquivo, strLinha)

                                            End If

                                            ' achado no dia 20022014
                                            ' Enviar somente vlrRemuneracaoDetalhada b/h/f/i ,registro 10 ,conforme a regra do regime servidor OK
                                            ' ok foi explicando que se o pensionista não tem o registro B logicamente o campo F tambem não existirá em seu registro 10
                                            GoTo _ReadProxRegimeRemun_Pensionista
                                        End If

                                    Else
                                        ' Non-pensioners use the loop counter itself as the
                                        ' two-digit rubric code.
                                        strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    End If

                                    strLinha = strLinha & ";"
                                    ' Only code 09 gets a description text, and every other code
                                    ' gets a single space.
                                    If Val(intConta) = 9 Then
                                        strLinha = strLinha & "Pagamento Retroativo"
                                    Else
                                        strLinha = strLinha & Space(1)
                                    End If

                                    strLinha = strLinha & ";"
                                    '-----------------------------------------------------------------
                                    If Trim(rs("indSituacaoServidorPensionista").Value) = "P" Then
                                        ' The amount chain follows the same priority as the rubric
                                        ' chain above, so the code and the value always refer to
                                        ' the same total.
                                        If curvlrRemun_02 > 0 Then
                                            strLinha = strLinha & Format6(curvlrRemun_02, "0.00", 0, 0)
                                        ElseIf curvlrRemun_06 > 0 Then
                                            strLinha = strLinha & Format6(curvlrRemun_06, "0.00", 0, 0)
                                        ElseIf curvlrRemun_09 > 0 Then
                                            strLinha = strLinha & Format6(curvlrRemun_09, "0.00", 0, 0)
                                        ElseIf curvlrRemun_13 > 0 Then
                                            strLinha = strLinha & Format6(curvlrRemun_13, "0.00", 0, 0)
                                        ElseIf curvlrRemun_14 > 0 Then
                                            strLinha = strLinha & Format6(curvlrRemun_14, "0.00", 0, 0)
                                        ElseIf curvlrRemun_17 > 0 Then
                                            strLinha = strLinha & Format6(curvlrRemun_17, "0.00", 0, 0)

                                        ElseIf rs("vlrRemuneracaoDetalhada_99").Value > 0 Or curvlrRemun_99 > 0 Then
                                            'Achado dia 16/052014:
                                            'Não mandar remuneração tipo 50-99
                                            'Exceto para tipo remuneração fora ordinária
                                            'Obs.: Esse pedido vale para pensionista
                                            GoTo _ReadProxRegimeRemun_Pensionista

                                        End If
                                        ' The pensioner line is written directly, without the
                                        ' logical-deletion insert, and then the loop is left. A
                                        ' pensioner pair therefore yields at most one type 11
                                        ' line.
                                        FilePrintLine6(intNumArquivo, strLinha)
                                        'Achado no dai 22/09/2016
                                        'Pensionistas devem mandar somente tipo remuneração > 100
                                        GoTo _ReadProxRegimeRemun_Pensionista
                                    Else
                                        ' Non-pensioner codes with a zero total are skipped, and
                                        ' code 9 is skipped in this step whatever its value.
                                        Select Case intConta
                                            Case 1
                                                If curvlrRemun_01 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_01, "0.00", 0, 0)
                                            Case 2
                                                If curvlrRemun_02 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_02, "0.00", 0, 0)
                                            Case 3
                                                If curvlrRemun_03 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_03, "0.00", 0, 0)
                                            Case 4
                                                If curvlrRemun_04 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_04, "0.00", 0, 0)
                                            Case 5
                                                If curvlrRemun_05 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_05, "0.00", 0, 0)
                                            Case 6
                                                If curvlrRemun_06 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_06, "0.00", 0, 0)
                                            Case 7
                                                If curvlrRemun_07 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_07, "0.00", 0, 0)

                                            Case 8
                                                If curvlrRemun_08 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_08, "0.00", 0, 0)
                                            Case 10
                                                If curvlrRemun_10 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_10, "0.00", 0, 0)
                                            Case 11
                                                If curvlrRemun_11 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_11, "0.00", 0, 0)
                                            Case 12
                                                If curvlrRemun_12 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_12, "0.00", 0, 0)
                                            Case 13
                                                If curvlrRemun_13 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_13, "0.00", 0, 0)
                                            Case 14
                                                If curvlrRemun_14 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_14, "0.00", 0, 0)
                                            Case 15
                                                If curvlrRemun_15 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_15, "0.00", 0, 0)
                                            Case 16
                                                If curvlrRemun_16 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_16, "0.00", 0, 0)
                                            Case 17
                                                If curvlrRemun_17 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_17, "0.00", 0, 0)
                                            Case 18
                                                If curvlrRemun_18 = 0 Then GoTo _Prox2
                                                strLinha = strLinha & Format6(curvlrRemun_18, "0.00", 0, 0)
                                            Case 9
                                                GoTo _Prox2
                                        End Select

                                        ' The line is written to the file only when the
                                        ' logical-deletion insert accepts it.
                                        If BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.FLPGO, cdEmpresa, strChaveBaixaLogica, strLinha, 11) Then
                                            FilePrintLine6(intNumArquivo, strLinha)
                                        End If
                                    End If
                                    'Achado dia 20022014:
                                    'Pensionistas só mandam Tipos Remun 02,06,09,13,14 ou 17 NO REGISTRO 11
_Prox2:
                                Next intConta
' Both the finished loop and the early pensioner exits arrive here, then join the single-row path
' at the MoveNext that steps past the second row of the pair.
_ReadProxRegimeRemun_Pensionista:
                                GoTo _ReadProxRegimeRemun2_Pensionista
                            Else
                                ' The next row does not complete a pair, so the cursor returns to
                                ' the original row and the single-row path handles it.
                                rs.MovePrevious()
                            End If
                        End If
                    End If

                    ' On the single-row path the same four amount fields are written from the
                    ' current row alone. The net amount is the absolute value of gross minus
                    ' deductions, as in the merged case.
                    strLinha = strLinha & Format6(rs("vlrRemuneracaoBruta").Value, "0.00", 0, 0)
                    strLinha = strLinha & ";"
                    strLinha = strLinha & rs("natSaldoLiquido").Value
                    strLinha = strLinha & ";"
                    strLinha = strLinha & Format6(If(rs("vlrRemuneracaoBruta").Value - rs("vlrDeducoes").Value < 0, (rs("vlrRemuneracaoBruta").Value - rs("vlrDeducoes").Value) * -1, rs("vlrRemuneracaoBruta").Value - rs("vlrDeducoes").Value), "0.00", 0, 0)
                    strLinha = strLinha & ";"
                    strLinha = strLinha & Format6(rs("vlrDeducoes").Value, "0.00", 0, 0)

                    ' A rejected type 10 line skips its type 11 and type 12 lines, as on the
                    ' merged path.
                    If Not BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.FLPGO, cdEmpresa, strChaveBaixaLogica, strLinha, 10) Then
                        GoTo _AntesProxRegFLPGO
                    End If

                    FilePrintLine6(intNumArquivo, strLinha)

                    'Tipo Registro 11
                    For intConta = 1 To 18
                        If glfCancelaGeracao Then
                            Exit Function
                        End If
                        DoEvents6()

                        ' Same type 11 key layout as the merged loop, here read from the current
                        ' row.
                        strChaveBaixaLogica = CStr(11) & strNomeArquivo & rs("codReduzidoPessoa").Value & Format6(intConta, "00", 0, 0) & rs("indTipoPagamento").Value & rs("CDVERBA_OUTROS_99").Value

                        strLinha = "11"
                        strLinha = strLinha & ";"
                        strLinha = strLinha & strNomeArquivo

                        strLinha = strLinha & ";"
                        strLinha = strLinha & Format6(rs("codReduzidoPessoa").Value, "00000000000", 0, 0)

                        strLinha = strLinha & ";"
                        'Num_de_Rubrica
                        If Trim(rs("indSituacaoServidorPensionista").Value) = "P" Then
                            ' Uses the same pensioner priority 02, 06, 09, 13, 14, 17 as the
                            ' merged loop, but reads the row's own fields instead of the totals.
                            If rs("VLREM_02").Value > 0 Then
                                strLinha = strLinha & "02"
                            ElseIf rs("VLREM_06").Value > 0 Then
                                strLinha = strLinha & "06"
                            ElseIf rs("VLREM_09").Value > 0 Then
                                strLinha = strLinha & "09"
                            ElseIf rs("vlRem_13").Value > 0 Then
                                strLinha = strLinha & "13"
                            ElseIf rs("vlRem_14").Value > 0 Then
                                strLinha = strLinha & "14"
                            ElseIf rs("vlRem_17").Value > 0 Then
                                strLinha = strLinha & "17"

                            ElseIf rs("vlrRemuneracaoDetalhada_99").Value > 0 Or rs("VLREM_99").Value > 0 Then
                                'Achado dia 16/052014:
                                'Não mandar remuneração tipo 50-99
                                'Exceto para tipo remuneração fora ordinária
                                'Obs.: Esse pedido vale para pensionista
                                GoTo _ReadProxRegimeRemun2_Pensionista
                            Else
                                '_Para = 1,3,4,5,7,8,10,11,12,15,16,18
                                If rs("VLREM_01").Value > 0 Then
                                    intCodRubrica = 1
                                ElseIf rs("VLREM_03").Value > 0 Then
                                    intCodRubrica = 3
                                ElseIf rs("VLREM_04").Value > 0 Then
                                    intCodRubrica = 4
                                ElseIf rs("VLREM_05").Value > 0 Then
                                    intCodRubrica = 5
                                ElseIf rs("VLREM_07").Value > 0 Then
                                    intCodRubrica = 7
                                ElseIf rs("VLREM_08").Value > 0 Then
                                    intCodRubrica = 8

                                    'achado no dia 05/03/2014
                                ElseIf rs("vlRem_10").Value > 0 Then
                                    intCodRubrica = 10
                                ElseIf rs("vlRem_11").Value > 0 Then
                                    intCodRubrica = 11
                                ElseIf rs("vlRem_12").Value > 0 Then
                                    intCodRubrica = 12
                                ElseIf rs("vlRem_15").Value > 0 Then
                                    intCodRubrica = 15
                                ElseIf rs("vlRem_16").Value > 0 Then
                                    intCodRubrica = 16
                                ElseIf rs("vlRem_18").Value > 0 Then
                                    intCodRubrica = 18
                                End If

                                ' Here the registration is compared with Val of the saved text.
                                ' The merged path compares the field with the text directly.
                                If (cdEmpresa <> intCodEmpresa Or rs("cdMatricula").Value <> Val(strMatAnterior) Or intTipoRemUltimaVerba <> intCodRubrica) Then

                                    intCodEmpresa = cdEmpresa
                                    strMatAnterior = Trim(rs("cdMatricula").Value)
                                    intTipoRemUltimaVerba = intCodRubrica

                                    'Rubricas inválidas para pensionista
                                    Critica.AdicionarCriticaImpeditiva(Critica.FLPGO, "Empr.= " & cdEmpresa & " Matrícula: " & rs("cdMatricula").Value & "-" & rs("Sqcontrato").Value & "")
                                    Critica.AdicionarCriticaImpeditiva(Critica.FLPGO, "         Tipo de remuneração (" & Format6(intCodRubrica, "00", 0, 0) & ") inválida para Pensionista, deve ser (02,06,09,13,14,17 ou 99).")
                                    ' As in the merged loop, the partial line up to the rubric
                                    ' field goes straight to the file alongside the critique.
                                    FilePrintLine6(intNumArquivo, strLinha)
                                End If
                                GoTo _ReadProxRegimeRemun2_Pensionista
                            End If
                        Else
                            ' Non-pensioner rubric code taken from the loop counter.
                            strLinha = strLinha & Format6(intConta, "00", 0, 0)
                        End If

                        strLinha = strLinha & ";"
                        If Val(intConta) = 9 Then
                            strLinha = strLinha & "Pagamento Retroativo"
                        Else
                            strLinha = strLinha & Space(1)
                        End If

                        strLinha = strLinha & ";"
                        'apagado dia 16/06/2014
                        'Para pensionistas não enviamos
                        If Trim(rs("indSituacaoServidorPensionista").Value) = "P" Then
                            ' Pensioner amount, chosen by the same priority as the rubric code
                            ' written earlier in this line.
                            If rs("VLREM_02").Value > 0 Then
                                strLinha = strLinha & Format6(rs("VLREM_02").Value, "0.00", 0, 0)
                            ElseIf rs("VLREM_06").Value > 0 Then
                                strLinha = strLinha & Format6(rs("VLREM_06").Value, "0.00", 0, 0)
                            ElseIf rs("VLREM_09").Value > 0 Then
                                strLinha = strLinha & Format6(rs("VLREM_09").Value, "0.00", 0, 0)

                            ElseIf rs("vlRem_13").Value > 0 Then
                                strLinha = strLinha & Format6(rs("vlRem_13").Value, "0.00", 0, 0)
                            ElseIf rs("vlRem_14").Value > 0 Then
                                strLinha = strLinha & Format6(rs("vlRem_14").Value, "0.00", 0, 0)
                            ElseIf rs("vlRem_17").Value > 0 Then
                                strLinha = strLinha & Format6(rs("vlRem_17").Value, "0.00", 0, 0)



                            ElseIf rs("vlrRemuneracaoDetalhada_99").Value > 0 Or rs("VLREM_99").Value > 0 Then
                                'Achado dia 16/052014:
                                'Não mandar remuneração tipo 50-99
                                'Exceto para tipo remuneração fora ordinária
                                'Obs.: Esse pedido vale para pensionista
                                GoTo _ReadProxRegimeRemun2_Pensionista

                                '-----------------------------------------------------------------------------
                            End If
                            ' One pensioner line at most, written without the logical-deletion
                            ' insert, after which the loop is left.
                            FilePrintLine6(intNumArquivo, strLinha)
                            'Achado no dai 22/09/2016
                            'Pensionistas devem mandar somente tipo remuneração > 100
                            GoTo _ReadProxRegimeRemun2_Pensionista
                        '-----------------------------------------------------------------------------
                        Else
                            ' Zero amounts and code 9 are skipped, so only the non-zero
                            ' remuneration types produce lines.
                            Select Case intConta
                                Case 1
                                    If rs("VLREM_01").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("VLREM_01").Value, "0.00", 0, 0)
                                Case 2
                                    If rs("VLREM_02").Value = 0 Then GoTo _NextPrimeraRemun

                                    strLinha = strLinha & Format6(rs("VLREM_02").Value, "0.00", 0, 0)
                                    '---------------------------------
                                Case 3
                                    If rs("VLREM_03").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("VLREM_03").Value, "0.00", 0, 0)
                                Case 4
                                    If rs("VLREM_04").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("VLREM_04").Value, "0.00", 0, 0)
                                Case 5
                                    If rs("VLREM_05").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("VLREM_05").Value, "0.00", 0, 0)
                                Case 6
                                    If rs("VLREM_06").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("VLREM_06").Value, "0.00", 0, 0)
                                Case 7
                                    '------------------------------------------------------------------------------------
                                    If rs("VLREM_07").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("VLREM_07").Value, "0.00", 0, 0)
                                Case 8
                                    If rs("VLREM_08").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("VLREM_08").Value, "0.00", 0, 0)
                                    'achado no dia 05/03/2014
                                Case 10
                                    If rs("vlRem_10").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_10").Value, "0.00", 0, 0)
                                Case 11
                                    If rs("vlRem_11").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_11").Value, "0.00", 0, 0)
                                Case 12
                                    If rs("vlRem_12").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_12").Value, "0.00", 0, 0)
                                Case 13
                                    If rs("vlRem_13").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_13").Value, "0.00", 0, 0)
                                Case 14
                                    If rs("vlRem_14").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_14").Value, "0.00", 0, 0)
                                    '----------------------------------------------------------------------------
                                Case 15
                                    If rs("vlRem_15").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_15").Value, "0.00", 0, 0)
                                Case 16
                                    If rs("vlRem_16").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_16").Value, "0.00", 0, 0)
                                Case 17
                                    If rs("vlRem_17").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_17").Value, "0.00", 0, 0)
                                Case 18
                                    If rs("vlRem_18").Value = 0 Then GoTo _NextPrimeraRemun
                                    strLinha = strLinha & Format6(rs("vlRem_18").Value, "0.00", 0, 0)
                                Case 9
                                    GoTo _NextPrimeraRemun
                            End Select

                            ' Registered first, then written only when the insert succeeds.
                            If BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.FLPGO, cdEmpresa, strChaveBaixaLogica, strLinha, 11) Then
                                FilePrintLine6(intNumArquivo, strLinha)
                            End If
                        End If

                        'Achado dia 20022014:
                        'Pensionistas só mandam Tipos Remun 02,06,09,13,14 ou 17

_NextPrimeraRemun:
                    Next intConta
' Moves off the payment row, or off the second row of a pair, to inspect the row that follows for
' 109 or 199 detail rows.
_ReadProxRegimeRemun2_Pensionista:

                    '----------------------------------------------------------------------------------
                    rs.MoveNext()
                    ' The line buffer is cleared so the leftover-line check after the loop does
                    ' not write a line that was already handled.
                    strLinha = ""
                End If

                'Tipo registro = Desconto como sendo uma remunerçao discriminada
                If rs.EOF Then
                    ' At the end of the data the cursor goes back to the last payment row, so the
                    ' type 12 lines read that row's discounts.
                    rs.MovePrevious()
                    GoTo SalvaItensAgrupados
                End If

                'Achado 109 Sobre as remunerações discriminadas de trechos venc/vant,
                'Essas remunerações estão sendo informadas pelos seguintes tipos de registro : 3,4,5,6,7,8,9,07,08,09,10,11,12,13,14 e 15
                If Not (rs("vlrRemuneracaoDetalhada_99").Value > 0 Or rs("VLRREMUNERACAODETALHADA_09").Value > 0) Then
                    ' A following row with no positive detailed amount is not gathered. The cursor
                    ' returns to the payment row and goes straight to writing discounts.
                    rs.MovePrevious()
                    GoTo SalvaItensAgrupados
                End If

_ProxRegOrg:
                ' Guards the detail section against running past the end of the recordset.
                If rs.EOF Then
                    Exit While
                End If

_ReadMes:
                ' Types 109 and 199 are detail rows of the payment above them. The section loops
                ' over them until a row of another type or another document appears.
                If rs("tipoRegistro").Value = 199 Or rs("tipoRegistro").Value = 109 Then
                    ' Compares numerically, so "00000000123" and "123" match. A different document
                    ' ends the gathering, and the cursor steps back to the previous row.
                    If Val(strNomeArquivo) <> Trim(rs("nroDocumento").Value) Then
                        'mudado no dia 14/06/2012
                        rs.MovePrevious()
                        GoTo SalvaItensAgrupados
                    End If

                    ' Cancel check inside the detail loop, which can run for many rows.
                    If glfCancelaGeracao Then
                        Exit Function
                    End If
                    DoEvents6()


                    ' A detail row whose relevant amount is zero produces no line and is simply
                    ' passed over.
                    If rs("tipoRegistro").Value = 109 Then
                        If rs("VLRREMUNERACAODETALHADA_09").Value = 0 Then GoTo _NextMes
                    ElseIf rs("vlrRemuneracaoDetalhada_99").Value = 0 Then
                        GoTo _NextMes
                    End If


                    ' The key always uses 14 as its code part, and then adds the 09 or 99 verba
                    ' code depending on the record type.
                    strChaveBaixaLogica = CStr(11) & strNomeArquivo & rs("codReduzidoPessoa").Value & Format6(14, "00", 0, 0) & rs("indTipoPagamento").Value

                    If rs("tipoRegistro").Value = 109 Then
                        strChaveBaixaLogica = strChaveBaixaLogica & rs("CDVERBA_OUTROS_09").Value
                    Else
                        strChaveBaixaLogica = strChaveBaixaLogica & rs("CDVERBA_OUTROS_99").Value
                    End If

                    '----------------------------------------------------------------------------------------------------
                    'Tipo Registro 11
                    strLinha = "11"
                    strLinha = strLinha & ";"
                    strLinha = strLinha & strNomeArquivo

                    strLinha = strLinha & ";"
                    strLinha = strLinha & Format6(rs("codReduzidoPessoa").Value, "00000000000", 0, 0)

                    strLinha = strLinha & ";"

                    ' The record type minus 100 becomes the rubric code, so 109 gives "09" and 199
                    ' gives "99".
                    strLinha = strLinha & Format6(rs("tipoRegistro").Value - 100, "00", 0, 0)

                    strLinha = strLinha & ";"

                    If rs("tipoRegistro").Value = 109 Then
                        ' The description comes from the column that matches the record type. It
                        ' is trimmed and then cut to 150 characters.
                        strLinha = strLinha & Left(Trim(rs("Desc_Rem_09").Value), 150)
                    Else
                        strLinha = strLinha & Left(Trim(rs("Desc_Rem_99").Value), 150)
                    End If

                    strLinha = strLinha & ";"

                    If rs("tipoRegistro").Value = 109 Then
                        ' The sum starts with the current row's amount, whichever of the two
                        ' columns applies to its type.
                        dblVLRREMUNERACAODETALHADA_09 = rs("VLRREMUNERACAODETALHADA_09").Value
                    Else
                        dblVLRREMUNERACAODETALHADA_09 = rs("vlrRemuneracaoDetalhada_99").Value
                    End If

                    ' Adds the amounts of the following rows as long as they rebuild the same key.
                    ' Three consecutive rows of 100, 50 and 25 give one line of 175.00.
                    Do While Not rs.EOF
                        rs.MoveNext()

                        ' At the end of the data the cursor steps back, so it rests on the last
                        ' row that was added.
                        If rs.EOF Then
                            rs.MovePrevious()
                            Exit Do
                        End If

                        ' The key is rebuilt for the row under the cursor with the same rules used
                        ' for strChaveBaixaLogica, including the verba column chosen by record
                        ' type.
                        If CStr(CStr(11) & strNomeArquivo & rs("codReduzidoPessoa").Value & Format6(14, "00", 0, 0) & rs("indTipoPagamento").Value & If(rs("tipoRegistro").Value = 109, rs("CDVERBA_OUTROS_09").Value, rs("CDVERBA_OUTROS_99").Value)) = strChaveBaixaLogica Then
                            If rs("tipoRegistro").Value = 109 Then
                                dblVLRREMUNERACAODETALHADA_09 = dblVLRREMUNERACAODETALHADA_09 + rs("VLRREMUNERACAODETALHADA_09").Value
                            Else
                                dblVLRREMUNERACAODETALHADA_09 = dblVLRREMUNERACAODETALHADA_09 + rs("vlrRemuneracaoDetalhada_99").Value
                            End If
                        Else
                            ' On the first row with a different key the cursor steps back. The
                            ' MoveNext at _NextMes then lands on that row and handles it as the
                            ' next detail line.
                            rs.MovePrevious()
                            Exit Do
                        End If
                    Loop

                    strLinha = strLinha & Format6(dblVLRREMUNERACAODETALHADA_09, "0.00", 0, 0)

                    ' The summed detail line is written only when the logical-deletion insert
                    ' accepts it.
                    If BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.FLPGO, cdEmpresa, strChaveBaixaLogica, strLinha, 11) Then
                        FilePrintLine6(intNumArquivo, strLinha)
                    End If

                    strLinha = ""
_NextMes:
                    ' Advances to the next candidate row, either after the last summed row or
                    ' after a row skipped for a zero amount.
                    rs.MoveNext()

                    ' When the detail rows run to the end of the data, the cursor first steps back
                    ' to the last row.
                    If rs.EOF Then
                        strLinha = ""
                        rs.MovePrevious()
                        ' The last row is remembered so the iteration can resume after it. The
                        ' cursor then walks back over 109 and 199 rows to the payment row whose
                        ' discounts must be written.
                        vntBookAnt = CloneArray6(Of Byte)(rs.Bookmark, False)
                        ' Stops at the first row that is not type 109 or 199, or at the beginning
                        ' of the recordset.
                        Do While (rs("tipoRegistro").Value = 199 Or rs("tipoRegistro").Value = 109) And Not rs.BOF
                            rs.MovePrevious()
                        Loop
                        GoTo SalvaItensAgrupados
                    End If

                    ' Goes back to test the newly reached row for another 109 or 199 detail line.
                    GoTo _ReadMes
                End If

                ' The row under the cursor is not a detail row. The cursor steps back to the last
                ' detail row so that its position can be saved.
                rs.MovePrevious()

                ' The saved position lets the final MoveNext skip the detail rows already written.
                ' The walk back then reaches the payment row for the discount section.
                vntBookAnt = CloneArray6(Of Byte)(rs.Bookmark, False)
                Do While (rs("tipoRegistro").Value = 199 Or rs("tipoRegistro").Value = 109) And Not rs.BOF
                    rs.MovePrevious()
                Loop


SalvaItensAgrupados:
                '--------------------------------------------------------------------------------------------------------
                If Val(strNomeArquivo) = Trim(rs("nroDocumento").Value) Then
                    If blnSalvaLinha = True Then
                        ' Returns to the second row of the merged pair, so the person code and
                        ' verba code in the keys come from that row.
                        rs.Bookmark = DirectCast(CloneArray6(vntBookmark), Byte())

                        ' The jumps inside the Select limit this loop to the codes 50 to 55, 59,
                        ' 63 to 66, 76 and 99.
                        For intConta = 50 To 99
                            If glfCancelaGeracao Then
                                Exit Function
                            End If
                            DoEvents6()

                            ' The type 12 key carries the two-digit discount code, so each code
                            ' gets its own logical-deletion entry.
                            strChaveBaixaLogica = CStr(12) & strNomeArquivo & rs("codReduzidoPessoa").Value & Format6(intConta, "00", 0, 0) & rs("indTipoPagamento").Value & rs("CDVERBA_OUTROS_99").Value

                            strLinha = "12"
                            strLinha = strLinha & ";"
                            strLinha = strLinha & strNomeArquivo
                            strLinha = strLinha & ";"
                            strLinha = strLinha & Format6(rs("codReduzidoPessoa").Value, "00000000000", 0, 0)

                            strLinha = strLinha & ";"
                            ' Each type 12 line holds the code and the amount. A zero total jumps
                            ' to the next code without writing a line.
                            Select Case intConta
                                Case 50
                                    If curvlrDesc_50 = 0 Then GoTo _Prox1

                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_50, "0.00", 0, 0)
                                Case 51
                                    If curvlrDesc_51 = 0 Then GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_51, "0.00", 0, 0)
                                Case 52
                                    '------------------
                                    If curvlrDesc_52 = 0 Then GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_52, "0.00", 0, 0)
                                Case 53
                                    If curvlrDesc_53 = 0 Then GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_53, "0.00", 0, 0)


                                Case 54
                                    If curvlrDesc_54 = 0 Then GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_54, "0.00", 0, 0)
                                Case 55
                                    '------------------
                                    If curvlrDesc_55 = 0 Then intConta = 58 : GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_55, "0.00", 0, 0)
                                    intConta = 58
                                Case 59
                                    ' Setting 62 makes Next continue with 63, passing over 60 to
                                    ' 62.
                                    If curvlrDesc_59 = 0 Then intConta = 62 : GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_59, "0.00", 0, 0)
                                    intConta = 62
                                Case 63
                                    If curvlrDesc_63 = 0 Then GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_63, "0.00", 0, 0)
                                Case 64
                                    If curvlrDesc_64 = 0 Then GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_64, "0.00", 0, 0)

                                Case 65
                                    If curvlrDesc_65 = 0 Then GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_65, "0.00", 0, 0)
                                Case 66
                                    ' Setting 75 makes Next continue with 76, passing over 67 to
                                    ' 75.
                                    If curvlrDesc_66 = 0 Then intConta = 75 : GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_66, "0.00", 0, 0)
                                    intConta = 75
                                Case 76
                                    ' Setting 98 makes Next continue with 99, the last code of the
                                    ' loop.
                                    If curvlrDesc_76 = 0 Then intConta = 98 : GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_76, "0.00", 0, 0)

                                    intConta = 98
                                    'fevereiro 2019
                                Case 99
                                    If curvlrDesc_99 = 0 Then GoTo _Prox1
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(curvlrDesc_99, "0.00", 0, 0)
                                Case 56


                                Case 57

                                Case 58

                                Case 60

                                Case 61

                                Case 62

                            End Select


                            ' Merged discount lines are written only when the logical-deletion
                            ' insert accepts them.
                            If BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.FLPGO, cdEmpresa, strChaveBaixaLogica, strLinha, 12) Then
                                FilePrintLine6(intNumArquivo, strLinha)
                            End If
_Prox1:
                        Next intConta
                        ''------------------------------------------------------------------------------------------------------

                    Else
                        'Tipo Registro 12
                        For intConta = 50 To 99
                            If glfCancelaGeracao Then
                                Exit Function
                            End If
                            DoEvents6()

                            ' On the single-row path the same codes and jumps are used as above,
                            ' but the amounts come from the VLDESC fields of the current payment
                            ' row.
                            strChaveBaixaLogica = CStr(12) & strNomeArquivo & rs("codReduzidoPessoa").Value & Format6(intConta, "00", 0, 0) & rs("indTipoPagamento").Value & rs("CDVERBA_OUTROS_99").Value

                            strLinha = "12"
                            strLinha = strLinha & ";"
                            strLinha = strLinha & strNomeArquivo

                            strLinha = strLinha & ";"
                            strLinha = strLinha & Format6(rs("codReduzidoPessoa").Value, "00000000000", 0, 0)

                            strLinha = strLinha & ";"
                            Select Case intConta
                                Case 50
                                    If rs("VLDESC_50").Value = 0 Then GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_50").Value, "0.00", 0, 0)
                                Case 51
                                    If rs("VLDESC_51").Value = 0 Then GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_51").Value, "0.00", 0, 0)
                                Case 52
                                    '------------------
                                    If rs("VLDESC_52").Value = 0 Then GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_52").Value, "0.00", 0, 0)
                                Case 53
                                    If rs("VLDESC_53").Value = 0 Then GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_53").Value, "0.00", 0, 0)


                                Case 54
                                    If rs("VLDESC_54").Value = 0 Then GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_54").Value, "0.00", 0, 0)
                                Case 55
                                    ' Same jump as in the merged loop: 55 leads on to 59.
                                    If rs("VLDESC_55").Value = 0 Then intConta = 58 : GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_55").Value, "0.00", 0, 0)
                                    intConta = 58
                                Case 59
                                    ' Same jump: 59 leads on to 63.
                                    If rs("VLDESC_59").Value = 0 Then intConta = 62 : GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_59").Value, "0.00", 0, 0)
                                    intConta = 62
                                Case 63
                                    If rs("VLDESC_63").Value = 0 Then GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_63").Value, "0.00", 0, 0)
                                Case 64
                                    If rs("VLDESC_64").Value = 0 Then GoTo _Prox3

                                    '_Para = 50,51,52,53,54,55,59,63,64,65,66,76,99
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_64").Value, "0.00", 0, 0)

                                Case 65
                                    If rs("VLDESC_65").Value = 0 Then GoTo _Prox3

                                    '_Para = 50,51,52,53,54,55,59,63,64,65,66,76,99
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_65").Value, "0.00", 0, 0)
                                Case 66
                                    ' Same jump: 66 leads on to 76.
                                    If rs("VLDESC_66").Value = 0 Then intConta = 75 : GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_66").Value, "0.00", 0, 0)
                                    intConta = 75
                                Case 76
                                    ' Same jump: 76 leads on to 99.
                                    If rs("VLDESC_76").Value = 0 Then intConta = 98 : GoTo _Prox3
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_76").Value, "0.00", 0, 0)
                                    intConta = 98
                                Case 99

                                    If rs("VLDESC_99").Value = 0 Then GoTo _Prox3
                                    '_Para = 50,51,52,53,54,55,59,63,64,65,66,76,99
                                    strLinha = strLinha & Format6(intConta, "00", 0, 0)
                                    strLinha = strLinha & ";"
                                    strLinha = strLinha & Format6(rs("VLDESC_99").Value, "0.00", 0, 0)

                                Case 56


                                Case 57

                                Case 58

                                Case 60

                                Case 61

                                Case 62

                            End Select

                            ' Each non-zero discount line is registered first and written only
                            ' when the insert accepts it.
                            If BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.FLPGO, cdEmpresa, strChaveBaixaLogica, strLinha, 12) Then
                                FilePrintLine6(intNumArquivo, strLinha)
                            End If
_Prox3:
                        Next intConta
                        '-------------------------------------------------------------------------------------------------------------
                    End If

                    ' Cleared so the leftover-line check after the loop does not write this line a
                    ' second time.
                    strLinha = ""
                End If
                'Para obter rapidamente os buk a buquetes dos itens agrupados
_AntesProxRegFLPGO:
                ' If detail rows were consumed, the cursor goes back to the last of them. This is
                ' also the target when an insert rejects a type 10 line, and then no detail
                ' bookmark is set.
                If Not IsEmpty6(vntBookAnt) Then
                    rs.Bookmark = DirectCast(CloneArray6(vntBookAnt), Byte())
                End If
                '--------------------------------------------------
                vntBookAnt = Empty6
                ' Starts the next iteration with the row after the last one handled for this
                ' payment.
                rs.MoveNext()
            End While


            'Se existe critica, nao continua a geracao
            If Critica.ExisteCritica(Critica.FLPGO) Then
                ' Critiques raised during the loop, such as invalid pensioner rubrics, make the
                ' export return 0 even though the lines are already in the file.
                mGeraFLPGO = 0
                GoTo SairFLPGO
            End If

            'Fecha recordSet da tabela de vinculos empregaticios
            rs.Close()

            ' Success is set before the final checks, and each check below can still reset it to
            ' 0.
            mGeraFLPGO = -1

            'Grava ultimo registro com as contagens
            If Trim(strLinha) <> "" Then
                ' Writes a line still held in the buffer when the loop ended.
                FilePrintLine6(intNumArquivo, strLinha)
            End If

            ' The result is 0 if critiques exist at this point.
            If Critica.ExisteCritica(Critica.FLPGO) Then
                mGeraFLPGO = 0
                GoTo SairFLPGO
            End If

            'Fecha arquivo
            FileClose6(intNumArquivo)

            ' Leaves before the error handler, so the handler does not run after a successful
            ' export.
            Exit Function

        End If

' This handler also runs when supCreateRecordset does not return -1, because execution continues
' past the If into this label.
ErrorHandler:
        'Caso erro, cancela todos updates
        supRollback()

        ' Shows the translated error to the user after the rollback of pending updates.
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        ' -99 tells the caller that an error occurred, which is different from 0 for critiques or
        ' cancel.
        mGeraFLPGO = -99

SairFLPGO:
        '============================================================================================================
        FileClose6(intNumArquivo)

        'Fecha recordset
        If Not rs.EOF Then
            ' The recordset is closed only when it is not at the end. Cursor position decides
            ' whether this close runs.
            rs.Close()
        End If

    End Function

End Class
