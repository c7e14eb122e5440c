' Builds the semicolon-separated AFAST.CSV leave-of-absence export in glfDiretorio from the rows
' that mGeraAFASTLeitura returns for the given table. Critica validates those rows first, and any
' problem stops the export before the file is opened. For each row the code builds up to three
' lines: type 10 opens the leave, type 20 closes it, and type 30 carries the expected return.
' BaixaLogica decides, through two keys per row, whether the type 10 line is written, and every
' row's key is recorded there afterwards. A lone "99" line is written when no detail line came
' out.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class clsSicom2020
    Implements ISicomGera

    ''' <summary>
    ''' Returns -1 when the file is finished and its last line break removed, 0 when validation
    ''' reports AFAST problems, and -99 when an error is trapped.
    ''' </summary>
    Public Function mGeraAFAST(ByVal parnmTabela As String) As Short
        Dim ArqAFASTLayout As Short
        Dim rsAFAST As clsContainer
        Dim strLinha As String = ""
        Dim strLinha2 As String = ""
        Dim strLinha3 As String = ""
        Dim strChaveRegistro As String = ""
        Dim strBaixa2 As String = ""
        Dim blnCriouRegDet As Boolean
        Dim strBaixa1 As String = ""
        Dim c_DtInicioAfastamento As String = ""
        ' Computes the last day of the competence month by adding one month and then subtracting
        ' one day, so a competence date on the 1st of a month gives the last day of that month.
        Dim strDataCompetencia As String = DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia))
        Dim txtMatricula As String = ""
        Dim GeradorMatricula As New GeradorMatricula

        mGeraAFAST = -1
        On Error GoTo Err_Traps

        rsAFAST = mGeraAFASTLeitura(parnmTabela)

        Critica.ValidarCamposAFAST(rsAFAST)

        Dim c_DATA_PREVISTA_RETORNO As String
        Dim strCompetenciaMesAno As String
        Dim c_CD_TIPO_AFASTAMENTO As String
        ' Stops before any file is opened, so a failed validation produces no AFAST.CSV.
        If Critica.ExisteCritica(Critica.AFAST) Then
            mGeraAFAST = 0
            GoTo Exit_mGeraAFAST
        End If

        'Abrindo arquivos

        ArqAFASTLayout = FreeFile6(0)
        FileOpen6(ArqAFASTLayout, glfDiretorio & "\AFAST.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        rsAFAST.MoveFirst()
        c_DATA_PREVISTA_RETORNO = ""
        strCompetenciaMesAno = ""
        c_CD_TIPO_AFASTAMENTO = ""
        If Not rsAFAST.EOF Then
            ' Loads the previous competence's logical-write-off data once, before any row is
            ' checked through EnviaDadoParaArquivo.
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.AFAST, CdEmpresa)
            While Not rsAFAST.EOF
                ' Shows progress as (Index + 1) / Count, so the fifth row of ten shows 0.50 * 100,
                ' which is 50%.
                CType(TceMGForms.frmTCMGGeraArquivos.pnlAviso, VBLibrary.VB6Label).Caption = "Aguarde... Gerando Arquivo Afastamentos - " & Format6(((rsAFAST.Index + 1) / rsAFAST.Count), "0.00", 0, 0) * 100 & "%"
                CType(TceMGForms.frmTCMGGeraArquivos.pnlAviso, Control).Refresh()
                If glfCancelaGeracao Then
                    Exit Function
                End If
                DoEvents6()

                ' Despite the variable name, this holds the leave's end date. It is cleared when
                ' that date falls after the competence month's last day, which stops the closing
                ' line and blanks its part of the key.
                c_DtInicioAfastamento = rsAFAST.FieldByName("dtFimAfastamento").AsString()
                If c_DtInicioAfastamento <> "" Then
                    If Format6(c_DtInicioAfastamento, "yyyymmdd", 0, 0) > Format6(strDataCompetencia, "yyyymmdd", 0, 0) Then
                        c_DtInicioAfastamento = ""
                    End If
                End If

                c_DATA_PREVISTA_RETORNO = Format6(Trim(rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString()), "ddmmyyyy", 0, 0)
                ' Joins a 4-digit company code, a 3-digit motive code and the start date as
                ' ddmmyyyy. Company 7 and motive 12 give "0007012" followed by eight date digits.
                txtMatricula = Format6(Trim(rsAFAST.FieldByName("cdEmpresa").AsString()), "0000", 0, 0) & Format6(Trim(rsAFAST.FieldByName("cdMotivoAfastamento").AsString()), "000", 0, 0) & Format6(Trim(rsAFAST.FieldByName("DtInicioAfastamento").AsString()), "ddmmyyyy", 0, 0)
                Dim dtContratacao As Date = rsAFAST.FieldByName("dtInclusao").AsDate
                strLinha = "10;"
                strLinha = strLinha & GeradorMatricula.GerarMatricula(rsAFAST.FieldByName("cdEmpresa").AsInteger, rsAFAST.FieldByName("cdMatricula").AsInteger, rsAFAST.FieldByName("Sqcontrato").AsInteger, dtContratacao) & ";"
                strLinha = strLinha & txtMatricula & ";"
                strLinha = strLinha & Format6(Trim(rsAFAST.FieldByName("DtInicioAfastamento").AsString()), "ddmmyyyy", 0, 0) & ";"
                strLinha = strLinha & c_DATA_PREVISTA_RETORNO & ";"
                strLinha = strLinha & Format6(Trim(rsAFAST.FieldByName("CD_TIPO_AFASTAMENTO").AsString()), "00", 0, 0) & ";"
                ' Only type "99" carries the free-text description. Every other type gets a single
                ' space in that column.
                If rsAFAST.FieldByName("CD_TIPO_AFASTAMENTO").AsString() = "99" Then
                    strLinha = strLinha & Trim(rsAFAST.FieldByName("dsAfastamento").AsString()) & ";"
                Else
                    strLinha = strLinha & Space(1) & ";"
                End If

                strLinha2 = ""
                ' Builds the closing type 20 line only when there is an expected return date and
                ' an end date that survived the competence check. Because both dates are compared
                ' as yyyymmdd strings, the end date must also be strictly earlier than the
                ' expected return.
                If rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString() <> "" And c_DtInicioAfastamento <> "" Then
                    If Format6(Trim(rsAFAST.FieldByName("dtFimAfastamento").AsString()), "yyyymmdd", 0, 0) < Format6(Trim(rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString()), "yyyymmdd", 0, 0) Then
                        strLinha2 = "20;"
                        strLinha2 = strLinha2 & GeradorMatricula.GerarMatricula(rsAFAST.FieldByName("cdEmpresa").AsInteger, rsAFAST.FieldByName("cdMatricula").AsInteger, rsAFAST.FieldByName("Sqcontrato").AsInteger, dtContratacao) & ";"
                        strLinha2 = strLinha2 & txtMatricula & ";"
                        strLinha2 = strLinha2 & Format6(Trim(c_DtInicioAfastamento), "ddmmyyyy", 0, 0) & ";"
                    End If
                End If

                strLinha3 = ""
                ' Builds the type 30 line only for types 07, 08 and 99 whose formatted expected
                ' return equals this literal. It uses the competence as MMYYYY in place of the
                ' registration column.
                If c_DATA_PREVISTA_RETORNO = "30121899" Then
                    c_CD_TIPO_AFASTAMENTO = Format6(Trim(rsAFAST.FieldByName("CD_TIPO_AFASTAMENTO").AsString()), "00", 0, 0)
                    strCompetenciaMesAno = Format6(glfdtCompetencia, "MMYYYY", 0, 0)
                    If c_CD_TIPO_AFASTAMENTO = "07" Or c_CD_TIPO_AFASTAMENTO = "08" Or c_CD_TIPO_AFASTAMENTO = "99" Then
                        If rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString() <> "" Then
                            strLinha3 = "30;"
                            strLinha3 = strLinha3 & strCompetenciaMesAno & ";"
                            strLinha3 = strLinha3 & txtMatricula & ";"
                            strLinha3 = strLinha3 & Format6((rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString()), "DDMMYYYY", 0, 0) & ";"
                        End If
                    End If
                End If

                strBaixa1 = strLinha

                ' Forms the full key, which includes the end date. strBaixa2 below is the same key
                ' without the end date.
                strChaveRegistro = Format6(Trim(rsAFAST.FieldByName("cdEmpresa").AsString()), "0000", 0, 0) & _
                                   Format6(Trim(rsAFAST.FieldByName("cdMatricula").AsString()), "000000000", 0, 0) & _
                                   Format6(Trim(rsAFAST.FieldByName("Sqcontrato").AsString()), "00", 0, 0) & _
                                   Format6(Trim(rsAFAST.FieldByName("DtInicioAfastamento").AsString()), "ddmmyyyy", 0, 0) & _
                                   Format6(Trim(c_DtInicioAfastamento), "ddmmyyyy", 0, 0) & txtMatricula

                strBaixa2 = Format6(Trim(rsAFAST.FieldByName("cdEmpresa").AsString()), "0000", 0, 0) & _
                                   Format6(Trim(rsAFAST.FieldByName("cdMatricula").AsString()), "000000000", 0, 0) & _
                                   Format6(Trim(rsAFAST.FieldByName("Sqcontrato").AsString()), "00", 0, 0) & _
                                   Format6(Trim(rsAFAST.FieldByName("DtInicioAfastamento").AsString()), "ddmmyyyy", 0, 0) & txtMatricula

                ' Writes the type 10 line only when both the shorter and the full key pass
                ' EnviaDadoParaArquivo. A built type 20 line is written in every branch.
                If BaixaLogica.EnviaDadoParaArquivo(strBaixa2, BaixaLogica.AFAST, strBaixa1, CShort(CdEmpresa)) Then
                    If BaixaLogica.EnviaDadoParaArquivo(strChaveRegistro, BaixaLogica.AFAST, strBaixa1, CShort(CdEmpresa)) Then
                        FilePrintLine6(ArqAFASTLayout, strLinha)
                        If strLinha2 <> "" Then
                            FilePrintLine6(ArqAFASTLayout, strLinha2)
                        End If
                        blnCriouRegDet = True
                    ElseIf strLinha2 <> "" Then
                        FilePrintLine6(ArqAFASTLayout, strLinha2)
                        blnCriouRegDet = True
                    End If
                ElseIf strLinha2 <> "" Then
                    FilePrintLine6(ArqAFASTLayout, strLinha2)
                    blnCriouRegDet = True
                End If

                ' Records the full key and the type 10 text for every row, whether or not anything
                ' was written for it.
                BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.AFAST, CdEmpresa, strChaveRegistro, strBaixa1, 0)

                ' blnCriouRegDet is never reset inside the loop, so a line written for any earlier
                ' row also allows this row's type 30 line.
                If blnCriouRegDet And strLinha3 <> "" Then
                    FilePrintLine6(ArqAFASTLayout, strLinha3)
                End If

                rsAFAST.MoveNext()
            End While
        Else
            strLinha = "99"
        End If
        ' Both an empty result set and rows that wrote nothing end with the single "99" line.
        If Not blnCriouRegDet Then
            strLinha = "99"
            FilePrintLine6(ArqAFASTLayout, strLinha)
        End If

        FileClose6(ArqAFASTLayout)

        ' Strips the trailing line break that FilePrintLine6 leaves after the last line. A true
        ' result returns -1 here.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\AFAST.CSV") Then
            Return -1
        End If
' Closes the file, rolls back the database transaction, shows the translated error and sets -99,
' then continues into the cleanup below.
Err_Traps:
        FileClose6(ArqAFASTLayout)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), MsgBoxStyle.Critical)
        mGeraAFAST = -99
Exit_mGeraAFAST:
        ' Releases the result set at every exit that reaches this label.
        FileClose6(ArqAFASTLayout)
        rsAFAST = Nothing
    End Function
End Class
