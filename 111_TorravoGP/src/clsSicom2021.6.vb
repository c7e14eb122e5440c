' Generates the semicolon-separated AFAST.CSV absence file for the competence month. mGeraAFAST
' reads rows through mGeraAFASTLeitura and stops with 0 when Critica reports problems. Otherwise,
' for each row it builds a type 10 line, an optional type 20 line and an optional type 30 line. It
' asks BaixaLogica, using two keys, whether the row goes to the file, then records the row's key
' through InsertBaixaLogicaDados. A lone 99 line is written when nothing else was written, and the
' file's trailing line break is removed at the end.
Option Strict Off
Option Explicit On

Imports GP
Imports Torravo.GP.BD
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsSicom2021
    Implements ISicomGera

    ''' <summary>
    ''' Returns -1 on success or cancellation, 0 when validation finds problems, and -99 when the
    ''' error block runs.
    ''' </summary>
    Public Function mGeraAFAST(ByVal parnmTabela As String) As Short

        Dim lngArq0 As Short

        Dim strAFAST As String
        Dim strAFAST2 As String
        Dim strAFAST3 As String
        Dim strAFAST4 As String

        Dim strdtDemissao As String
        Dim strdtFinal As String
        Dim strDataFimAfastamento As String

        Dim strOutroSQL As String
        Dim strTipoAfastamento As String

        Dim rsAFAST As clsContainer

        Dim strSQL As String

        Dim valida As Boolean

        Dim strMatriculaAFAST As String
        Dim dtInclusao As Date
        Dim strDtInicioAfastamento As String
        Dim gerador As GeradorMatricula

        ' Last day of the competence month: for a competence of 01/03/2021, one month later is
        ' 01/04/2021, and one day back gives 31/03/2021.
        strdtFinal = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glfdtCompetencia)))

        gerador = New GeradorMatricula()

        valida = False

        mGeraAFAST = -1

        On Error GoTo Erro_Renamed

        rsAFAST = mGeraAFASTLeitura(parnmTabela)

        Critica.ValidarCamposAFAST(rsAFAST)

        If Critica.ExisteCritica(Critica.AFAST) Then
            mGeraAFAST = 0
            GoTo FIM
        End If

        lngArq0 = CShort(VBLibrary.VB6FileMethods.FreeFile6(0))

        ' Output mode recreates AFAST.CSV on each run, so lines from an earlier generation are not
        ' kept.
        VBLibrary.VB6FileMethods.FileOpen6(lngArq0, glfDiretorio & "\AFAST.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        rsAFAST.MoveFirst()

        strdtDemissao = ""
        strDtInicioAfastamento = ""
        strTipoAfastamento = ""

        If Not rsAFAST.EOF Then

            ' Loads the previous competence's data once, and only when there are rows, before any
            ' EnviaDadoParaArquivo call in the loop.
            BaixaLogica.SetDadosCompentenciaAnterior(IdDataCompetencia, BaixaLogica.AFAST, CdEmpresa)

            Do While Not rsAFAST.EOF

                ' Progress uses the zero-based Index plus one: with Index 4 of 10 rows, the panel
                ' shows 50%.
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Caption = String.Format("Aguarde... Gerando Arquivo Afastamentos - {0:N0}%", (rsAFAST.Index + 1) / rsAFAST.Count * 100)
                TceMGForms.frmTCMGGeraArquivos.pnlAviso.Refresh()

                ' Leaves with the -1 set earlier and skips the code after the loop.
                If glfCancelaGeracao Then
                    Return mGeraAFAST
                End If

                VBLibrary.VB6Methods.DoEvents6()

                strDataFimAfastamento = rsAFAST.FieldByName("dtFimAfastamento").AsString

                ' An end date later than the month's last day is blanked. The yyyymmdd strings
                ' compare in date order: "20210415" > "20210331" clears an end of 15/04/2021 for a
                ' March competence.
                If strDataFimAfastamento <> "" Then
                    If VB6Methods.Format6(strDataFimAfastamento, "yyyymmdd", 0, 0) > VB6Methods.Format6(strdtFinal, "yyyymmdd", 0, 0) Then
                        strDataFimAfastamento = ""
                    End If
                End If

                strdtDemissao = VB6Methods.Format6(Trim(rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString), "ddmmyyyy", 0, 0)

                ' Shared row key of company (4 digits), absence reason (3 digits) and start date.
                ' Company 12, reason 5 and start 01/03/2021 give "001200501032021".
                strAFAST2 = VB6Methods.Format6(Trim(rsAFAST.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & VB6Methods.Format6(Trim(rsAFAST.FieldByName("cdMotivoAfastamento").AsString), "000", 0, 0) & VB6Methods.Format6(Trim(rsAFAST.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0)

                dtInclusao = rsAFAST.FieldByName("dtInclusao").AsDate

                strAFAST = "10;"
                strAFAST = strAFAST & gerador.GerarMatricula(rsAFAST.FieldByName("cdEmpresa").AsInteger, rsAFAST.FieldByName("cdMatricula").AsInteger, rsAFAST.FieldByName("Sqcontrato").AsInteger, dtInclusao) & ";"
                strAFAST = strAFAST & strAFAST2 & ";"
                strAFAST = strAFAST & VB6Methods.Format6(Trim(rsAFAST.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0) & ";"
                strAFAST = strAFAST & strdtDemissao & ";"
                strAFAST = strAFAST & VB6Methods.Format6(Trim(rsAFAST.FieldByName("CD_TIPO_AFASTAMENTO").AsString), "00", 0, 0) & ";"

                ' Only type 99 carries the free-text description; every other type gets a single
                ' space so the field count stays the same.
                If rsAFAST.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "99" Then
                    strAFAST = strAFAST & Trim(rsAFAST.FieldByName("dsAfastamento").AsString) & ";"
                Else
                    strAFAST = strAFAST & Space(1) & ";"
                End If

                strAFAST3 = ""
                strAFAST4 = ""

                ' The type 20 line needs both an expected return date and an end date that
                ' survived the month check. It is built only when the end date is earlier than the
                ' expected return.
                If rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString <> "" And strDataFimAfastamento <> "" Then
                    If VB6Methods.Format6(Trim(rsAFAST.FieldByName("dtFimAfastamento").AsString), "yyyymmdd", 0, 0) < VB6Methods.Format6(Trim(rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString), "yyyymmdd", 0, 0) Then
                        strAFAST3 = "20;"
                        strAFAST3 = strAFAST3 & gerador.GerarMatricula(rsAFAST.FieldByName("cdEmpresa").AsInteger, rsAFAST.FieldByName("cdMatricula").AsInteger, rsAFAST.FieldByName("Sqcontrato").AsInteger, dtInclusao) & ";"
                        strAFAST3 = strAFAST3 & strAFAST2 & ";"
                        strAFAST3 = strAFAST3 & VB6Methods.Format6(Trim(strDataFimAfastamento), "ddmmyyyy", 0, 0) & ";"
                    End If
                End If

                ' The type 30 line is considered only when the formatted expected return equals
                ' "30121899", and only for types 07, 08 and 99. Its first field is the
                ' competence's month and year instead of a registration number.
                If strdtDemissao = "30121899" Then

                    strAFAST4 = ""
                    strTipoAfastamento = VB6Methods.Format6(Trim(rsAFAST.FieldByName("CD_TIPO_AFASTAMENTO").AsString), "00", 0, 0)
                    strDtInicioAfastamento = VB6Methods.Format6(glfdtCompetencia, "MMYYYY", 0, 0)

                    If strTipoAfastamento = "07" Or strTipoAfastamento = "08" Or strTipoAfastamento = "99" Then
                        If rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString <> "" Then

                            strAFAST4 = "30;"
                            strAFAST4 = strAFAST4 & strDtInicioAfastamento & ";"
                            strAFAST4 = strAFAST4 & strAFAST2 & ";"
                            strAFAST4 = strAFAST4 & VB6Methods.Format6(rsAFAST.FieldByName("DATA_PREVISTA_RETORNO").AsString, "DDMMYYYY", 0, 0) & ";"

                        End If
                    End If

                End If

                strMatriculaAFAST = strAFAST

                ' Key including the in-month end date, so a change in end date gives a different
                ' key than before.
                strSQL = ""
                strSQL = strSQL & VB6Methods.Format6(Trim(rsAFAST.FieldByName("cdEmpresa").AsString), "0000", 0, 0)
                strSQL = strSQL & VB6Methods.Format6(Trim(rsAFAST.FieldByName("cdMatricula").AsString), "000000000", 0, 0)
                strSQL = strSQL & VB6Methods.Format6(Trim(rsAFAST.FieldByName("Sqcontrato").AsString), "00", 0, 0)
                strSQL = strSQL & VB6Methods.Format6(Trim(rsAFAST.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0)
                strSQL = strSQL & VB6Methods.Format6(Trim(strDataFimAfastamento), "ddmmyyyy", 0, 0)
                strSQL = strSQL & strAFAST2

                ' Same key without the end date, checked first so both keys must pass before the
                ' type 10 line is written.
                strOutroSQL = ""
                strOutroSQL = strOutroSQL & VB6Methods.Format6(Trim(rsAFAST.FieldByName("cdEmpresa").AsString), "0000", 0, 0)
                strOutroSQL = strOutroSQL & VB6Methods.Format6(Trim(rsAFAST.FieldByName("cdMatricula").AsString), "000000000", 0, 0)
                strOutroSQL = strOutroSQL & VB6Methods.Format6(Trim(rsAFAST.FieldByName("Sqcontrato").AsString), "00", 0, 0)
                strOutroSQL = strOutroSQL & VB6Methods.Format6(Trim(rsAFAST.FieldByName("DtInicioAfastamento").AsString), "ddmmyyyy", 0, 0)
                strOutroSQL = strOutroSQL & strAFAST2


                ' If both checks pass, the type 10 line and any type 20 line are written.
                ' Otherwise only an existing type 20 line is written. valida marks that something
                ' reached the file.
                If BaixaLogica.EnviaDadoParaArquivo(strOutroSQL, BaixaLogica.AFAST, strMatriculaAFAST, CdEmpresa) = True Then

                    If BaixaLogica.EnviaDadoParaArquivo(strSQL, BaixaLogica.AFAST, strMatriculaAFAST, CdEmpresa) = True Then
                        VBLibrary.VB6FileMethods.FilePrintLine6(lngArq0, strAFAST)

                        If strAFAST3 <> "" Then
                            VBLibrary.VB6FileMethods.FilePrintLine6(lngArq0, strAFAST3)
                        End If

                        valida = True
                    Else
                        If strAFAST3 <> "" Then
                            VBLibrary.VB6FileMethods.FilePrintLine6(lngArq0, strAFAST3)
                            valida = True
                        End If
                    End If
                Else
                    If strAFAST3 <> "" Then
                        VBLibrary.VB6FileMethods.FilePrintLine6(lngArq0, strAFAST3)
                        valida = True
                    End If
                End If

                ' Runs for every row, whether or not anything was written, and stores the key that
                ' includes the end date.
                BaixaLogica.InsertBaixaLogicaDados(IdBaixaLogica, BaixaLogica.AFAST, CdEmpresa, strSQL, strMatriculaAFAST, 0)

                ' valida is never reset inside the loop. Once any row has written a line, type 30
                ' lines of all later rows are written too.
                If valida = True And strAFAST4 <> "" Then
                    VBLibrary.VB6FileMethods.FilePrintLine6(lngArq0, strAFAST4)
                End If

                rsAFAST.MoveNext()
            Loop
        Else

            strAFAST = "99"

        End If

        ' Covers both an empty result and rows that all failed the checks: the file then holds
        ' only "99".
        If valida = False Then
            strAFAST = "99"
            VBLibrary.VB6FileMethods.FilePrintLine6(lngArq0, strAFAST)
        End If

        VBLibrary.VB6FileMethods.FileClose6(lngArq0)

        ' Only a True result exits with -1. Any other result continues into the error block below
        ' and ends with -99.
        If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\AFAST.CSV") = True Then
            mGeraAFAST = -1
            Exit Function
        End If

' Reached on a runtime error or by falling through. It closes the file, rolls back, shows the
' translated error and returns -99, then continues into FIM.
Erro_Renamed:

        VBLibrary.VB6FileMethods.FileClose6(lngArq0)
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), MsgBoxStyle.Critical)
        mGeraAFAST = -99
' Reached directly when validation fails, leaving the result at 0.
FIM:
        VBLibrary.VB6FileMethods.FileClose6(lngArq0)

        rsAFAST = Nothing


    End Function

End Class
