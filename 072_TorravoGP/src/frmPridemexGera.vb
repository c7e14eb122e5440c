' Form code that writes a text integration file from employee records and offers helpers for
' reading one field of a registration record, looking up a description in any table, and stating
' an elapsed period as years, months and days. The output path goes through shared fields: the
' picker splits the chosen path into LocNmDiretorio and locNmArquivo and keeps the bare name in
' locTxtNomeArq, and AbreArquivo rebuilds the path from these, checks the folder, and opens the
' file for output. Toolbar events are routed to the select and generate routines, and the cancel
' button records the user's choice in locCancela.
Option Explicit On
Imports System.IO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports VBLibrary.VB6Operators
Imports SUControls
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6CommonDialogConstants
Imports VBLibrary.VB6StringMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6MSComCtlMethods
Imports VBLibrary.VBRUN

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmPridemexGera
    Inherits frmBase

    Private dadosSelecaoFuncionario As Seleciona
    Dim snpProcesso As VBLibrary.DAORecordset
    Dim snpWk2 As VBLibrary.DAORecordset
    Dim snpFicha As VBLibrary.DAORecordset
    Dim locNivelCabecalho As Short
    Dim locTabelaWork As String
    Dim locRegistro As String
    Dim LocNmDiretorio As String
    Dim locNmArquivo As String
    Dim LocTemErro
    Dim LocMascara As String
    Dim locTamanhoMascara As Short
    ''' <summary>
    ''' Set by cmdCancelaProcesso_Click: -1 when the user confirms cancellation, 0 otherwise.
    ''' </summary>
    Dim locCancela As Short
    Dim LocTotalReg As Short
    ''' <summary>
    ''' Bare file name without folder; the picker fills it and AbreArquivo appends ".txt" to it when
    ''' missing.
    ''' </summary>
    Dim locTxtNomeArq As String
    Dim locSelecionou As Short
    ''' <summary>
    ''' Class-level counter used by AbreArquivo's path-splitting loop; the picker declares its own
    ''' local x instead.
    ''' </summary>
    Dim x As Short
    Dim locTpCalculo As Short
    Dim LocInTransfer As String
    Dim LocDtInicio As String
    Dim LocDtFim As String
    Dim locNroArquivo As Short
    Dim locDrive As String
    Dim locprivez As Short
    Dim locNome As String
    Dim locEntePublico As Short
    Dim locVlBase As Double
    Dim locVlContribui As Double
    Dim locVlEncargo As Double
    Dim LocAliEncargo As Double
    Dim LocAliContrib As Double
    Dim locValor As Double

    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    ''' <summary>
    ''' Returns one column of the registration row for a matricula and contract, or "" when the
    ''' query fails or finds no row. Both keys are joined into the SQL unquoted, so they must be
    ''' numeric. No recordset is passed, so the result is read from the global glbSnapShot, which is
    ''' closed afterwards.
    ''' </summary>
    Private Function BuscaInformacaoCadastroAtuarial(PMatricula, PContrato, PCampo) As String
        BuscaInformacaoCadastroAtuarial = ""

        If Not supCreateRecordset("Select " & PCampo & " from PridemexCadastro where CdMatricula = " & PMatricula & " and SqContrato = " & PContrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF = True Then
            ' Appending "" turns a Null field into an empty string.
            BuscaInformacaoCadastroAtuarial = glbSnapShot.Fields(PCampo).Value & ""
        End If
        GlbSnapshot.Close()
    End Function

    ''' <summary>
    ''' Returns the period as a six-digit "YYMMDD" text. Example: 2020-01-15 to 2023-03-10 gives 38
    ''' months, so 3 years and a base of 2023-01-15. Two more months reach 2023-03-15, which is past
    ''' the end, so it steps back to 2023-02-15 with 1 month. Days are 23+1=24, giving "030124".
    ''' </summary>
    Private Function ApuraTempo(PDtInicio, PdtFim) As String
        Dim locDiasBase As String
        Dim locAnosApurados, locMesesApurados, locDiasApurados As Short

        ApuraTempo = ""
        locMesesApurados = DateDiff6("m", PDtInicio, PdtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        locAnosApurados = locMesesApurados \ 12
        locDiasBase = DateAdd6("yyyy", locAnosApurados, PDtInicio)

        locMesesApurados = DateDiff6("m", locDiasBase, PdtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        locDiasBase = DateAdd6("m", locMesesApurados, locDiasBase)
        ' Dates are compared as "yyyy/mm/dd" strings, which sort in date order.
        If Format6(locDiasBase, "yyyy/mm/dd", 0, 0) > Format6(PdtFim, "yyyy/mm/dd", 0, 0) Then
            locDiasBase = DateAdd6("m", -1, locDiasBase)
            locMesesApurados = locMesesApurados - 1
            ' Reached when the whole years already overshoot the end. Example: 2020-03-20 to
            ' 2023-03-10 gives 3 years, base 2023-03-20, months -1. Recounting against 2023-02-10
            ' gives 2 years and 11 months, base 2023-02-20, then 18+1=19 days, so the result is
            ' "021119".
            If locMesesApurados = -1 Then
                locMesesApurados = DateDiff6("m", PDtInicio, DateAdd6("m", -1, PdtFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                locAnosApurados = locMesesApurados \ 12
                locDiasBase = DateAdd6("yyyy", locAnosApurados, PDtInicio)

                locMesesApurados = DateDiff6("m", locDiasBase, DateAdd6("m", -1, PdtFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                locDiasBase = DateAdd6("m", locMesesApurados, locDiasBase)
            End If
        End If
        locDiasApurados = DateDiff6("d", locDiasBase, PdtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        ' On the same day of the month the count is treated as whole months. So 2020-01-15 to
        ' 2023-03-15 gives "030200" instead of 01 days.
        If Day(locDiasBase) = Day(PdtFim) Then
            locDiasApurados = 0
        End If
        ApuraTempo = Format6(locAnosApurados, "00", 0, 0) & Format6(locMesesApurados, "00", 0, 0) & Format6(locDiasApurados, "00", 0, 0)
    End Function
    ''' <summary>
    ''' Returns the file number opened for output, or -1 on failure. On Error Resume Next lets
    ''' errors pass on to the Err check after FileOpen6.
    ''' </summary>
    Private Function AbreArquivo(PArquivo) As Short
        Dim locArq As Short
        AbreArquivo = -1
        On Error Resume Next
        locArq = FreeFile6(0)
        If LocNmDiretorio = "" Then
            LocNmDiretorio = CurDir6("")
        End If
        If Strings.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If
        ' The case-insensitive ".txt" test looks anywhere in the full path text, not only at the
        ' end of the name.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            locTxtNomeArq = locTxtNomeArq & ".txt"
        End If
        If Strings.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If
        LocNmDiretorio = " "
        locNmArquivo = " "
        'para separar o nome do arquivo
        ' e o caminho do diretorio
        For x = Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, (Len6(LocNmDiretorio) + 1), Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next
        ' testando se o caminho informado é válido
        If Dir6(LocNmDiretorio, FileAttribute.Directory) = "" Then
            supSMsgBox("O caminho informado é inválido.", 48)
            Exit Function
        End If
        ' se ele entrou aqui o caminho tá certo
        locNmArquivo = txtNMArquivo.Text
        ' Any existing file of that name is deleted before it is recreated for output.
        If Dir6(locNmArquivo, FileAttribute.Directory) <> "" Then
            Kill(locNmArquivo)
        End If
        FileOpen6(locArq, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            supSMsgBox("Erro na Criação do Arquivo " & locNmArquivo, 48)
            Exit Function
        End If
        AbreArquivo = locArq
    End Function
    ''' <summary>
    ''' Returns the description column for a code, or "" when there is no row or the query fails.
    ''' When PTipo is true, the code goes through Val, so "12abc" queries 12 and non-numeric text
    ''' queries 0. Otherwise the code is wrapped in double quotes as a string literal.
    ''' </summary>
    Private Function BuscaDescricaoTabela(parTabela, parCodigo, parCampoChave, parCampoDescricao, PTipo) As String
        Dim snp As VBLibrary.DAORecordset

        BuscaDescricaoTabela = ""
        If PTipo Then
            If Not supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & Val(parCodigo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
                Exit Function
            End If
        Else
            If Not supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = """ & parCodigo & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
                Exit Function
            End If
        End If
        If Not snp.EOF Then
            BuscaDescricaoTabela = snp(parCampoDescricao).Value
        End If
        snp.Close()
    End Function
    Private Sub chkCadServidor_Click() Handles chkCadServidor.Click
        Try

            ' The two options are usable only while the box is checked. Unchecking also clears
            ' them, so no hidden choice remains.
            If chkCadServidor.Value Then
                optAdmitidos.Enabled = True
                optCompleta.Enabled = True
            Else
                optAdmitidos.Enabled = False
                optCompleta.Enabled = False
                optAdmitidos.Value = False
                optCompleta.Value = False
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkCadServidor_Leave() Handles chkCadServidor.Leave
        Try


            ' When validation fails, the options are left as they are.
            If Not supValidaCampo(chkCadServidor) Then
                Exit Sub
            End If
            If chkCadServidor.Value Then
                optAdmitidos.Enabled = True
                optCompleta.Enabled = True
            Else
                optAdmitidos.Enabled = False
                optCompleta.Enabled = False
                optAdmitidos.Value = False
                optCompleta.Value = False
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick

        Dim x As Short
        Dim parFlags As Integer
        Dim parExtDefault As String
        Dim parNomeArquivo As String
        Dim parDlgTitulo As String
        Dim parFiltro As String
        Dim parIndiceFiltro As Short
        Dim parInitDir As Short
        Try

            DoEvents6()
            parFlags = 2048
            parExtDefault = "txt"
            ' Suggests the first eight characters of the current name plus ".txt".
            parNomeArquivo = Mid(locTxtNomeArq, 1, 8) & ".txt"
            parDlgTitulo = "Nome do Arquivo para Integração "
            parIndiceFiltro = 1  'vai sugerir o primeiro filtro txt
            parFiltro = "Arq. p/Integração (*.TXT)"
            parInitDir = 1
            locDrive = Strings.Left(CurDir6(""), 2)
            LocNmDiretorio = VB6VariantMethods.CurDir6("")

            ' Cancelling the dialog clears both the field and the stored name.
            If Not Seleciona_Arquivo(parFlags, parExtDefault, parNomeArquivo, parDlgTitulo, parIndiceFiltro, parFiltro, parInitDir) Then
                ' Nem uma opção
                txtNMArquivo.Text = ""
                locTxtNomeArq = ""
            Else
                txtNMArquivo.Text = cmd.FileName
                LocNmDiretorio = " "
                locNmArquivo = " "
                'para separar o nome do arquivo
                ' e o caminho do diretorio
                For x = Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, (Len6(LocNmDiretorio) + 1), Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next
                locTxtNomeArq = locNmArquivo
                If LocNmDiretorio = "" Then
                    LocNmDiretorio = CurDir6("")
                End If
                ' The bare name gets ".txt" when it lacks that text, and the full path is rebuilt
                ' with a single backslash separator.
                If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                    locTxtNomeArq = locTxtNomeArq & ".txt"
                End If
                If Strings.Right(LocNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
                End If

            End If
            ' Returns focus to the field and tabs past it to the next control.
            supVoltaCampo(txtNMArquivo)
            SendKeys("{TAB}", False)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try


            ' Event names other than "Seleciona" and "Gera" are ignored.
            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

                Case "Gera"
                    sbbButtonBar_Grava()
            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click

        Try


            ' A return of 6, the VB Yes code, answers the 36-style yes/no question; any other
            ' answer resets the flag to 0.
            If supFMsgBox("M0001 - Confirma o cancelamento?", 36, 0) = 6 Then
                locCancela = -1
            Else
                locCancela = 0
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove

        Try


            ' Shows the default pointer while the mouse is over the cancel button.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
