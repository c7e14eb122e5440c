' Builds the AFAST.CSV leave-of-absence export for the competence month from the rows returned by
' mGeraAFASTLeitura, after Critica.ValidarCamposAFAST has checked them. Each row can yield a type
' 10 line, a type 20 line when the leave ended inside the month, and a type 30 line for certain
' leave types. BaixaLogica decides whether a row's type 10 line is written, using keys built from
' the row, and the row is then recorded through InsertBaixaLogicaDados. The file holds only "99"
' when nothing was written. mGeraAFAST returns 0 when validation fails and -99 on a runtime error;
' on cancel, and when the trailing line break is removed, it returns -1.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Torravo.GP.clsBaixaLogicaMG
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Friend Class clsSicom2022
    Implements ISicomGera

    ''' <summary>
    ''' Under Option Strict Off, Return True converts to the Short -1, the same value set at the
    ''' start.
    ''' </summary>
    Public Function mGeraAFAST(ByVal parnmTabela As String) As Short

        Dim fl As Short
        Dim LinArquivo As String = ""
        Dim LinArquivo99 As String = ""
        Dim LinArquivo30 As String = ""
        Dim LinArquivo20 As String = ""
        Dim LinIDBaixaLógica As String = ""
        Dim LinIDVerificaBaixaLógica As String = ""
        Dim GerouLinha As Boolean = False
        Dim mCdMatricula As String
        Dim mDtInicioAfastamento As String
        Dim mDtFimAfastamento As String = ""
        ' Last day of the competence month: add one month, then subtract one day. For example,
        ' 01/02/2022 gives 01/03/2022, then 28/02/2022.
        Dim mData_Ate As String = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia)))
        Dim mDataPrevistaRetorno As String
        Dim LinIDAfastamento As String = ""
        Dim mTabela As clsContainer
        Dim clsGeraMatriculaManual As New GeradorMatricula
        mGeraAFAST = -1
        On Error GoTo Trata_Erro

        ' Validation runs before the file is opened. If any AFAST critique exists, the function
        ' exits with 0 and no file is written.
        mTabela = mGeraAFASTLeitura(parnmTabela)

        'Valida Dados
        Critica.ValidarCamposAFAST(mTabela)

        If Critica.ExisteCritica(Critica.AFAST) = True Then
            mGeraAFAST = 0
            GoTo Trata_Erro_Exit
        End If

        fl = VB6FileMethods.FreeFile6(0)
        ' OpenMode.Output truncates any AFAST.CSV left from an earlier run.
        VB6FileMethods.FileOpen6(fl, glfDiretorio & "\AFAST.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        mTabela.MoveFirst()

        mDataPrevistaRetorno = ""
        mCdMatricula = ""
        mDtInicioAfastamento = ""

        If mTabela.EOF = False Then

            '''Baixa Lógica
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.AFAST, CdEmpresa)

            Do While mTabela.EOF = False

                ' Progress percentage from the zero-based Index. For example, Index 49 of Count
                ' 200 gives 50 / 200 * 100 = 25%.
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = String.Format("Aguarde... Gerando Arquivo Afastamentos - {0:N0}%", (((mTabela.Index + 1) / mTabela.Count) * 100))
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()

                If glfCancelaGeracao Then
                    Return mGeraAFAST
                End If

                ' Lets the form repaint and process a cancel click, which sets glfCancelaGeracao
                ' for the next pass.
                VB6Methods.DoEvents6()

                '''Se a data de fim do afastamento maior que ultimo dia do mes competencia
                '''Atribui a data '' para não gerar o registro 20

                mDtFimAfastamento = mTabela.FieldByName("dtFimAfastamento").AsString

                If mDtFimAfastamento <> "" Then
                    ' Both dates are formatted as yyyymmdd, so comparing the strings matches date
                    ' order. For example, 20220315 > 20220228 clears the end date, which
                    ' suppresses the type 20 line.
                    If VB6Methods.Format6(mDtFimAfastamento, "yyyymmdd", 0, 0) > VB6Methods.Format6(mData_Ate, "yyyymmdd", 0, 0) Then
                        mDtFimAfastamento = ""
                    End If
                End If

                mDataPrevistaRetorno = VB6Methods.Format6(Trim$(mTabela.FieldByName("DATA_PREVISTA_RETORNO").AsString), "ddmmyyyy", 0, 0)

                ' Leave identifier: company padded to 4 digits, motive to 3, and start date as
                ' ddmmyyyy. For example, company 12, motive 5 and start 10/02/2022 give
                ' 001200510022022.
                LinIDAfastamento = VB6Methods.Format6(Trim$(mTabela.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & _
                                   VB6Methods.Format6(Trim$(mTabela.FieldByName("cdMotivoAfastamento").AsString), "000", 0, 0) & _
                                   VB6Methods.Format6(Trim$(mTabela.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0)

                Dim mDtInclusao As Date = mTabela.FieldByName("dtInclusao").AsDate

                LinArquivo30 = "10;"
                LinArquivo30 = LinArquivo30 & clsGeraMatriculaManual.GerarMatricula(mTabela.FieldByName("cdEmpresa").AsInteger, mTabela.FieldByName("cdMatricula").AsInteger, mTabela.FieldByName("Sqcontrato").AsInteger, mDtInclusao) & ";"
                LinArquivo30 = LinArquivo30 & LinIDAfastamento & ";"
                LinArquivo30 = LinArquivo30 & VB6Methods.Format6(Trim$(mTabela.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & ";"

                LinArquivo30 = LinArquivo30 & mDataPrevistaRetorno & ";"

                LinArquivo30 = LinArquivo30 & VB6Methods.Format6(Trim$(mTabela.FieldByName("CD_TIPO_AFASTAMENTO").AsString), "00", 0, 0) & ";"
                ' Only type 99 carries the free-text description. Other types get a single space
                ' in that field so the column count stays the same.
                If CStr(mTabela.FieldByName("CD_TIPO_AFASTAMENTO").AsString) = "99" Then
                    LinArquivo30 = LinArquivo30 & Trim$(mTabela.FieldByName("dsAfastamento").AsString) & ";"
                Else
                    LinArquivo30 = LinArquivo30 & Space(1) & ";"
                End If

                LinArquivo20 = ""

                ''''Arquivo 20
                If mTabela.FieldByName("DATA_PREVISTA_RETORNO").AsString <> "" And mDtFimAfastamento <> "" Then

                    ' A type 20 line is built only when the end date falls within the month and
                    ' lies before the predicted return date. Both are compared as yyyymmdd
                    ' strings.
                    If VB6Methods.Format6(Trim$(mTabela.FieldByName("dtFimAfastamento").AsString), "yyyymmdd", 0, 0) < VB6Methods.Format6(Trim$(mTabela.FieldByName("DATA_PREVISTA_RETORNO").AsString), "yyyymmdd", 0, 0) Then

                        LinArquivo20 = "20;"
                        LinArquivo20 = LinArquivo20 & clsGeraMatriculaManual.GerarMatricula(mTabela.FieldByName("cdEmpresa").AsInteger, mTabela.FieldByName("cdMatricula").AsInteger, mTabela.FieldByName("Sqcontrato").AsInteger, mDtInclusao) & ";"
                        LinArquivo20 = LinArquivo20 & LinIDAfastamento & ";"
                        LinArquivo20 = LinArquivo20 & VB6Methods.Format6(Trim$(mDtFimAfastamento), "ddmmyyyy", 0, 0) & ";"

                    End If

                End If

                ''''REGRA PARA GERAR O ARQUIVO 30 DO TIPO 07,08 E 99 QUANDO AINDA NÃO GEROU O 20
                LinArquivo99 = ""
                ' Here mCdMatricula holds the two-digit leave type and mDtInicioAfastamento holds
                ' the competence as MMYYYY. Neither holds what its name suggests.
                If mDataPrevistaRetorno = "30121899" Then

                    mCdMatricula = VB6Methods.Format6(Trim$(mTabela.FieldByName("CD_TIPO_AFASTAMENTO").AsString), "00", 0, 0)
                    mDtInicioAfastamento = VB6Methods.Format6(glfdtCompetencia, "MMYYYY", 0, 0)

                    If mCdMatricula = "07" Or mCdMatricula = "08" Or mCdMatricula = "99" Then
                        If mTabela.FieldByName("DATA_PREVISTA_RETORNO").AsString <> "" Then
                            LinArquivo99 = "30;"
                            LinArquivo99 = LinArquivo99 & mDtInicioAfastamento & ";"
                            LinArquivo99 = LinArquivo99 & LinIDAfastamento & ";"
                            LinArquivo99 = LinArquivo99 & VB6Methods.Format6(mTabela.FieldByName("DATA_PREVISTA_RETORNO").AsString, "DDMMYYYY", 0, 0) & ";"
                        End If
                    End If
                End If

                ' LinArquivo is the type 10 content that is handed to BaixaLogica for the check
                ' and for storage.
                LinArquivo = LinArquivo30

                'Verificar se uma linha do arquivo tem a debaixa lógica
                LinIDBaixaLógica = VB6Methods.Format6(Trim$(mTabela.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & _
                                   VB6Methods.Format6(Trim$(mTabela.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & _
                                   VB6Methods.Format6(Trim$(mTabela.FieldByName("Sqcontrato").AsString), "00", 0, 0) & _
                                   VB6Methods.Format6(Trim$(mTabela.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & _
                                   VB6Methods.Format6(Trim$(mDtFimAfastamento), "ddmmyyyy", 0, 0) & _
                                   LinIDAfastamento

                ' The check key is the full key without the end date. Both keys are passed to
                ' EnviaDadoParaArquivo together with the type 10 content.
                LinIDVerificaBaixaLógica = VB6Methods.Format6(Trim$(mTabela.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & _
                                           VB6Methods.Format6(Trim$(mTabela.FieldByName("cdMatricula").AsString), "000000000", 0, 0) & _
                                           VB6Methods.Format6(Trim$(mTabela.FieldByName("Sqcontrato").AsString), "00", 0, 0) & _
                                           VB6Methods.Format6(Trim$(mTabela.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & _
                                           LinIDAfastamento

                ' The type 10 line (followed by the 20 line, if built) is written only when both
                ' EnviaDadoParaArquivo calls return True. If either returns False, only the type
                ' 20 line is written, when it exists.
                If BaixaLogica.EnviaDadoParaArquivo(LinIDVerificaBaixaLógica, BaixaLogica.AFAST, LinArquivo, CdEmpresa) Then
                    If BaixaLogica.EnviaDadoParaArquivo(LinIDBaixaLógica, BaixaLogica.AFAST, LinArquivo, CdEmpresa) Then
                        VB6FileMethods.FilePrintLine6(fl, LinArquivo30)
                        If LinArquivo20 <> "" Then
                            VB6FileMethods.FilePrintLine6(fl, LinArquivo20)
                        End If
                        GerouLinha = True
                    Else
                        If LinArquivo20 <> "" Then
                            VB6FileMethods.FilePrintLine6(fl, LinArquivo20)
                            GerouLinha = True
                        End If
                    End If
                Else
                    If LinArquivo20 <> "" Then
                        VB6FileMethods.FilePrintLine6(fl, LinArquivo20)
                        GerouLinha = True
                    End If
                End If

                ' Runs for every row, whether or not a line was written, and stores the full key
                ' with the type 10 content.
                BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.AFAST, CdEmpresa, LinIDBaixaLógica, LinArquivo, 0)

                ' GerouLinha is never reset inside the loop. Once any earlier row has written a
                ' line, this row's type 30 line is printed too.
                If GerouLinha And LinArquivo99 <> "" Then
                    VB6FileMethods.FilePrintLine6(fl, LinArquivo99)
                End If

                mTabela.MoveNext()

            Loop
        Else
            LinArquivo30 = "99"
        End If

        ' Covers both an empty table and a table where no row passed. Either way the file gets the
        ' single line "99".
        If Not GerouLinha Then

            LinArquivo30 = "99"
            VB6FileMethods.FilePrintLine6(fl, LinArquivo30)
        End If

        VB6FileMethods.FileClose6(fl)

        ' Strips the trailing line break left by the last FilePrintLine6 before reporting success.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\AFAST.CSV") Then
            Return True
        End If

' Runtime errors land here. The file is closed, the transaction is rolled back, the translated
' error is shown, and the result is set to -99.
Trata_Erro:
        VB6FileMethods.FileClose6(fl)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        mGeraAFAST = -99
' Reached by the validation exit and after the error block. Closes the file handle again and
' releases the table reference.
Trata_Erro_Exit:
        VB6FileMethods.FileClose6(fl)
        mTabela = Nothing
    End Function

End Class
