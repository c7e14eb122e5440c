' Generates and cross-checks the export text files and dispatches payroll generation. File opening
' uses fixed VB file numbers. TCE_4810 and TCE_4820 are compared by employee key, and keys found
' in only one of them are written to a critique file. The class also creates a temporary work
' table and picks a year-specific module by competence date. File numbers are shared state: 1 for
' output, 2 and 3 for reading TCE_4810 and TCE_4820, and 4 for the critique report. Any method
' that opens a number closes the previous handle first. txtNMArquivo is overwritten with every
' path opened.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrSELLEBEXSiapcGera
    Inherits SULibrary.SUControlador

    Private locData As Object
    Private locNumeroArquivo As Short
    Private locDtCompetencia As Object
    Private LocTemErro As Object
    Private LocInExiste As Short
    Private snpWk As DAORecordset
    Private snpWk2 As DAORecordset
    Private locComparaConteudoMemo As Object
    Private locRetorno As Short
    Private locTamanhoMascara As Short
    ''' <summary>
    ''' Counts lines read by the outer loop of each comparison pass and is reset to zero when each
    ''' pass starts.
    ''' </summary>
    Private locContador As Short

    Public locCancela As Short
    'USADO PARA ATUALIZAR O VALOR DA BARRA DE PROGRESSO
    Private LocPcProgresso As Double
    Private LocCdContador As Short
    Private LocCdContador1 As Short
    Private locValor As Decimal

    'VARIAVEIS DE TRABALHO
    Private locTpCalculo As Short

    Private locDtFim As Object
    Private locDtInicio As Object
    Private loccdMunicipio As Short
    'TOTAL DE REGISTROS O ARQUIVO
    Private locTotalReg As Double
    Public locRegProcesso As Double
    Private locqtMatriculas As Double
    'NIVEL DE TRABALHO
    Public locNivelCabecalho As Short
    'VARIAVEIS AUXILIARES
    Private snpProcesso As DAORecordset
    Private snpEndereco As DAORecordset
    Public locSegSelecionado As Double
    Private locchkAtualiza As Short
    Private locoptTodas As Short
    Private locRemessa As Short
    Private locinSetorGoverno As Short
    Private snpCadastro As DAORecordset

    Private locProcessando As Boolean
    Private lstHistoricoIndFuncional As List(Of Global.GP.Dominio.DataModels.HistoricoIndicadorFuncionalModel)
    Private lstEmpresa As List(Of Integer)
    Private lstDeparaLocalTrabalho As List(Of LocalTrabalho)

    ''' <summary>
    ''' When 1, one file holds several companies. The comparison then takes the company code from
    ''' the first three characters of each key and switches the company database for the name
    ''' lookup. Otherwise the current global company code is printed.
    ''' </summary>
    Public locGeraAgrupado As Short

    ''' <summary>
    ''' Receives the full path of the most recently opened file, so after any open call it no longer
    ''' shows an earlier name.
    ''' </summary>
    Public WithEvents txtNMArquivo As SUControls.ISUMask
    ''' <summary>
    ''' Shows the progress message for the comparison pass under way.
    ''' </summary>
    Public WithEvents lblPnlAviso As SUControls.ISULabel
    ''' <summary>
    ''' Holds the competence month and year; GeraFolha_2 prefixes "01/" to make a full date.
    ''' </summary>
    Public WithEvents mskDtCompetenciaDe As SUControls.ISUMask

    ''' <summary>
    ''' Opens the trimmed path for writing on file number 1. Any earlier handle on that number is
    ''' closed first, so repeated calls reuse the number.
    ''' </summary>
    Private Sub AbreArquivo(ByVal Parquivo As Object)

        'fecha os arquivos antes de abrir

        VB6FileMethods.FileClose6(1)

        ' Clears the error number so a later check sees only errors raised by this open.
        Err.Number = 0
        VB6FileMethods.FileOpen6(1, VB.Trim(CStr(Parquivo)), OpenMode.Output)
    End Sub
    ''' <summary>
    ''' Opens a text file in the working directory for line reading. varTipo 1 uses file number 2
    ''' and any other value uses number 3, which is how the comparison keeps TCE_4810 and TCE_4820
    ''' apart.
    ''' </summary>
    Private Sub AbreArquivoLeitura(ByVal varArquivo As String,
    ByVal varTipo As Short)
        ' The search ignores case, so "tce_4810.txt" is left as is while "TCE_4810" becomes
        ' "TCE_4810.TXT".
        If InStr(1, varArquivo, ".TXT", CompareMethod.Text) <= 0 Then
            varArquivo = varArquivo & ".TXT"
        End If

        ' An empty directory falls back to the current directory, and that value is kept for later
        ' calls.
        If LocNmDiretorio = "" Then
            LocNmDiretorio = VB6VariantMethods.CurDir6("")
        End If

        ' Avoids a doubled separator when the directory already ends in a backslash, e.g.
        ' "C:\OUT\" plus "TCE_4810.TXT".
        If VB.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Trim(varArquivo)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(varArquivo)
        End If

        'fecha os arquivos antes de abrir
        If varTipo = 1 Then
            ' Closing the same number before reopening lets the comparison rewind a file to its
            ' first line simply by calling this method again.
            VB6FileMethods.FileClose6(2)
        Else
            VB6FileMethods.FileClose6(3)
        End If

        Err.Number = 0
        If varTipo = 1 Then
            VB6FileMethods.FileOpen6(2, Trim(txtNMArquivo.Text), OpenMode.Input)
        Else
            VB6FileMethods.FileOpen6(3, Trim(txtNMArquivo.Text), OpenMode.Input)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when at least one employee key appears in only one of TCE_4810 and TCE_4820,
    ''' and writes one report line per such key to CRITICA_4810vs4820.TXT. It stays False when every
    ''' key matches. For each new key in one file, the other file is reopened and read from its top,
    ''' so the work grows with the product of the two line counts.
    ''' </summary>
    Private Function ComparaArquivo4810vs4820() As Boolean
        Dim varLinha4810 As String = Nothing
        Dim varLinha4820 As String = Nothing
        Dim varMatricula4810 As String = ""
        Dim varMatricula4810x As String = ""

        Dim varEncontrou As Boolean
        Dim varLinhaInicio As Short
        Dim varLinhaInicio2 As Short

        varEncontrou = False

        locTxtNomeArq = "TCE_4810.TXT"
        Call AbreArquivoLeitura(locTxtNomeArq, 1)

        locTxtNomeArq = "TCE_4820.TXT"
        Call AbreArquivoLeitura(locTxtNomeArq, 2)

        locTxtNomeArq = "CRITICA_4810vs4820.TXT"
        If InStr(1, locTxtNomeArq, ".TXT", CompareMethod.Text) <= 0 Then
            locTxtNomeArq = locTxtNomeArq & ".TXT"
        End If

        If LocNmDiretorio = "" Then
            LocNmDiretorio = VB6VariantMethods.CurDir6("")
        End If

        If VB.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If

        ' File number 4 receives the report; it is opened for output, so each run starts it
        ' afresh.
        VB6FileMethods.FileClose6(4)

        Err.Number = 0
        VB6FileMethods.FileOpen6(4, Trim(txtNMArquivo.Text), OpenMode.Output)

        FilePrintLine6(4, "Inconsistências encontradas na Geração dos Arquivos")

        Dim varMatricula4820 As String = ""

        varMatricula4810 = ""
        varMatricula4810x = ""

        varLinhaInicio = 0
        varLinhaInicio2 = 0

        lblPnlAviso.Text = "Aguarde... Valida registros que tem no 4810 e não tem no 4820."
        locContador = 0
        ' First pass: TCE_4810 drives and TCE_4820 is searched.
        Do While Not VB6FileMethods.EOF6(2) = True
            locContador = locContador + 1
            varLinha4810 = VB6FileMethods.FileLineInput6(2)
            ' The 12-character key starts at column 2 in TCE_4810 and at column 9 in TCE_4820. It
            ' is company (3), registration (7) and contract sequence (2), e.g. "001000012301" is
            ' company 001, registration 123, contract 1.
            varMatricula4810 = VB.Mid(varLinha4810, 2, 12)

            ' The first line of each file is skipped before any comparison.
            If varLinhaInicio = 0 Then
                varLinhaInicio = 1

            Else
                ' A line starting with FINALIZADOR ends the data, so nothing after it is compared.
                If VB.Mid(varLinha4810, 1, 11) = "FINALIZADOR" Then
                    Exit Do
                End If

                ' Only a key different from the previous line triggers a search. Two consecutive
                ' lines with key 001000012301 cause a single scan, but the same key reappearing
                ' after a different one is searched again.
                If varMatricula4810 <> varMatricula4810x Then
                    varMatricula4810x = varMatricula4810
                    varEncontrou = False
                    locTxtNomeArq = "TCE_4820.TXT"
                    ' Reopening number 3 restarts TCE_4820 from its first line for this key.
                    Call AbreArquivoLeitura(locTxtNomeArq, 2)

                    varLinhaInicio2 = 0
                    Do While Not VB6FileMethods.EOF6(3) = True
                        varLinha4820 = VB6FileMethods.FileLineInput6(3)
                        varMatricula4820 = VB.Mid(varLinha4820, 9, 12)
                        If varLinhaInicio2 = 0 Then
                            varLinhaInicio2 = 1

                        Else
                            If VB.Mid(varLinha4820, 1, 11) = "FINALIZADOR" Then
                                Exit Do
                            End If
                            If varMatricula4810 = varMatricula4820 Then
                                varEncontrou = True
                                Exit Do
                            End If
                        End If
                    Loop

                    If varEncontrou = False Then
                        ' The result is set at the first mismatch, but scanning continues so every
                        ' missing key is reported.
                        ComparaArquivo4810vs4820 = True
                        If locGeraAgrupado = 1 Then
                            locRegistro = "Empr.= " & VB.Mid(varMatricula4810, 1, 3) & " "
                        Else
                            locRegistro = "Empr.= " & VB6Methods.Format6(VB6Methods.Format6(modComum.glbCdEmpresa, "000"), "@@@") & " "
                        End If

                        Dim varQry As DAORecordset = Nothing

                        Dim varCdMatricula As Integer
                        Dim varSqContrato As Short

                        ' Registration and contract are parsed from fixed positions of the key;
                        ' non-numeric characters there make CInt or CShort throw.
                        varCdMatricula = CInt(VB.Mid(varMatricula4810, 4, 7))
                        varSqContrato = CShort(VB.Mid(varMatricula4810, 11, 2))

                        If locGeraAgrupado = 1 Then
                            ' In grouped mode the database is switched to the key's company so the
                            ' name comes from that company's employees, then switched back to the
                            ' global company afterwards.
                            modComum.AbreDatabaseEmpresa(CShort(VB.Left(varMatricula4810, 3)))
                        End If

                        ' If the lookup cannot be created, the function returns at once with the
                        ' result set so far.
                        If Not SULibrary.modSUSQL.supCreateRecordset("select pessoa.nmPessoa from funcionario " _
                        & " inner join PESSOA on pessoa.CdPessoa = FUNCIONARIO.CdPessoa" _
                        & " Where cdMatricula = " & CStr(varCdMatricula) _
                        & " And Sqcontrato = " & CStr(varSqContrato) _
                        , 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma, varQry) Then Exit Function

                        If Not varQry.EOF Then
                            ' The name is followed by spaces up to 50 columns so the registration
                            ' lines up. With no matching employee, 50 spaces are written instead.
                            locRegistro = locRegistro & varQry("nmPessoa").Value & Space(50 - Len6(Mid(CStr(varQry("nmPessoa").Value), 1, 50)))
                        Else
                            locRegistro = locRegistro & Space(50)
                        End If

                        If locGeraAgrupado = 1 Then
                            modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)
                        End If

                        ' For registration 123 and contract 1 this appends "0000123/01".
                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(varCdMatricula, "0000000"), "@@@@@@@") & "/" & VB6Methods.Format6(VB6Methods.Format6(varSqContrato, "00"), "@@")
                        locRegistro = locRegistro & "      Gerado no Arquivo TCE_4810 Não Gerado no Arquivo TCE_4820"
                        FilePrintLine6(4, locRegistro)
                        locRegistro = ""
                    End If

                    ' Closes TCE_4820 after each search so the next key reopens it from the start.
                    VB6FileMethods.FileClose6(3)
                End If
            End If
        Loop

        VB6FileMethods.FileClose6(2)

        ' Second pass mirrors the first with the roles swapped: TCE_4820 drives and TCE_4810 is
        ' searched, catching keys the first pass cannot see.
        lblPnlAviso.Text = "Aguarde... Valida registros que tem no 4820 e não tem no 4810."
        locTxtNomeArq = "TCE_4810.TXT"
        Call AbreArquivoLeitura(locTxtNomeArq, 1)

        locTxtNomeArq = "TCE_4820.TXT"
        Call AbreArquivoLeitura(locTxtNomeArq, 2)

        varMatricula4810 = ""
        varMatricula4810x = ""

        varLinhaInicio = 0
        varLinhaInicio2 = 0

        locContador = 0
        Do While Not VB6FileMethods.EOF6(3) = True
            locContador = locContador + 1
            varLinha4820 = VB6FileMethods.FileLineInput6(3)
            varMatricula4820 = VB.Mid(varLinha4820, 9, 12)

            If varLinhaInicio = 0 Then
                varLinhaInicio = 1

            Else
                If VB.Mid(varLinha4820, 1, 11) = "FINALIZADOR" Then
                    Exit Do
                End If

                If varMatricula4820 <> varMatricula4810x Then
                    ' varMatricula4810x now holds the previous TCE_4820 key, giving the same
                    ' one-scan-per-run-of-keys behaviour as the first pass.
                    varMatricula4810x = varMatricula4820
                    varEncontrou = False
                    locTxtNomeArq = "TCE_4810.TXT"
                    Call AbreArquivoLeitura(locTxtNomeArq, 1)

                    varLinhaInicio2 = 0
                    Do While Not VB6FileMethods.EOF6(2) = True
                        varLinha4810 = VB6FileMethods.FileLineInput6(2)
                        varMatricula4810 = VB.Mid(varLinha4810, 2, 12)
                        If varLinhaInicio2 = 0 Then
                            varLinhaInicio2 = 1

                        Else
                            If VB.Mid(varLinha4810, 1, 11) = "FINALIZADOR" Then
                                Exit Do
                            End If
                            If varMatricula4820 = varMatricula4810 Then
                                varEncontrou = True
                                Exit Do
                            End If
                        End If
                    Loop

                    If varEncontrou = False Then
                        ComparaArquivo4810vs4820 = True
                        If locGeraAgrupado = 1 Then
                            locRegistro = "Empr.= " & VB.Mid(varMatricula4820, 1, 3) & " "
                        Else
                            locRegistro = "Empr.= " & VB6Methods.Format6(VB6Methods.Format6(modComum.glbCdEmpresa, "000"), "@@@") & " "
                        End If

                        Dim varQry As DAORecordset = Nothing

                        Dim varCdMatricula As Integer
                        Dim varSqContrato As Short

                        ' The key read from TCE_4820 has the same layout, so the same positions
                        ' yield registration and contract.
                        varCdMatricula = CInt(VB.Mid(varMatricula4820, 4, 7))
                        varSqContrato = CShort(VB.Mid(varMatricula4820, 11, 2))

                        If locGeraAgrupado = 1 Then
                            modComum.AbreDatabaseEmpresa(CShort(VB.Left(varMatricula4820, 3)))
                        End If

                        If Not SULibrary.modSUSQL.supCreateRecordset("select pessoa.nmPessoa from funcionario " _
                        & " inner join PESSOA on pessoa.CdPessoa = FUNCIONARIO.CdPessoa" _
                        & " Where cdMatricula = " & CStr(varCdMatricula) _
                        & " And Sqcontrato = " & CStr(varSqContrato) _
                        , 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma, varQry) Then Exit Function

                        If Not varQry.EOF Then
                            locRegistro = locRegistro & varQry("nmPessoa").Value & Space(50 - Len6(Mid(CStr(varQry("nmPessoa").Value), 1, 50)))
                        Else
                            locRegistro = locRegistro & Space(50)
                        End If

                        If locGeraAgrupado = 1 Then
                            modComum.AbreDatabaseEmpresa(modComum.glbCdEmpresa)
                        End If

                        locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(varCdMatricula, "0000000"), "@@@@@@@") & "/" & VB6Methods.Format6(VB6Methods.Format6(varSqContrato, "00"), "@@")
                        locRegistro = locRegistro & "  Não Gerado no Arquivo TCE_4810     Gerado no Arquivo TCE_4820"
                        FilePrintLine6(4, locRegistro)

                        locRegistro = ""
                    End If

                    ' Closes TCE_4810 after each search so the next key rescans it from its first
                    ' line.
                    VB6FileMethods.FileClose6(2)
                End If
            End If
        Loop

        ' Closes the report and both inputs, together with number 1 used for output files.
        VB6FileMethods.FileClose6(3)
        VB6FileMethods.FileClose6(4)

        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)
    End Function
    ''' <summary>
    ''' Creates a temporary work table in the company database through a pass-through statement. Its
    ''' name is left in LocNomeTabela for the code that fills and reads it.
    ''' </summary>
    Private Sub CriaTabelaTmp()

        Dim varsql As String

        ' The name is TMP followed by the timer value formatted to six digits, e.g. 45296.7 gives
        ' TMP045297.
        LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

        varsql = "CREATE TABLE " & LocNomeTabela & " ("

        varsql = varsql & "[cdLotacao] [varchar] (50) NULL, "
        varsql = varsql & "[cdMatricula] [int] NOT NULL ,"
        varsql = varsql & "[sqContrato] [smallint] NOT NULL ,"
        varsql = varsql & "[cdVerba] [smallint] NULL ,"
        varsql = varsql & "[cdVerbaPara] [smallint] NULL ,"
        varsql = varsql & "[inSituacaoFuncional] [smallint] NULL ,"
        varsql = varsql & "[DtCompetencia] [datetime] NULL ,"
        varsql = varsql & "[DtPagamento] [datetime] NULL ,"
        varsql = varsql & "vlMensal DOUBLE NULL,"
        varsql = varsql & "[tpcategoria] [varchar] (1) NULL ,"
        varsql = varsql & "[inRetificacao] [varchar] (1) NULL)"

        ' The statement is sent unchanged to the database, so its syntax must suit the server
        ' platform. On failure the table is not created.
        If Not SULibrary.modSUSQL.supCreateRecordset(varsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUPassThrough, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub

    End Sub
    ''' <summary>
    ''' Chooses the payroll routine by competence year. "03/2018" becomes "01/03/2018"; its year
    ''' 2018 is above 2017, so the 2018 module runs, while "12/2017" goes to the 2017 module. The
    ''' critique collection, the form and the employee selection are passed through, and the
    ''' module's result is narrowed to Short.
    ''' </summary>
    Private Function GeraFolha_2(parLocCriticas As clsCriticasRS) As Short
        ' If the text does not form a valid date, neither module runs and the function returns 0.
        If IsDate6("01/" & mskDtCompetenciaDe.FormattedText) Then
            If Year(CDate("01/" & mskDtCompetenciaDe.FormattedText)) > 2017 Then
                Return CShort(modSIAPC2018.GeraFolha_2_2018(parLocCriticas, Me.Form, dadosSelecaoFuncionario))
            Else
                Return CShort(modSIAPC2017.GeraFolha_2_2017(parLocCriticas, Me.Form, dadosSelecaoFuncionario))
            End If
        End If
    End Function
End Class
