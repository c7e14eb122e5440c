' Totals the payment rows of the shared snpSelecao recordset and prepares the output text file for
' a bank credit export driven by a stored file layout (FormatacaoArquivo).
' VerificaCampoTotalizacao reads the layout's accumulator fields into parallel arrays.
' TotalizaValor then sums those fields over the whole recordset and rewinds it. TotalizaAgencia
' sums vlParcela for one agency from the current cursor position and leaves the cursor on the next
' agency's first row. The file-name handlers choose, check and open the output file, leaving it
' open under locNumeroArquivo for later writes.
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeraLiquidos
    Inherits SUControlador

    ''' <summary>
    ''' Employee selection object held for the life of the controller; it is not read by the methods
    ''' shown here.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
#Region " Variáveis Locais "

    Dim LocMascara As String = ""
    Dim locTrabalho As String = ""
    Dim locNmUsuario As String = ""
    ''' <summary>
    ''' Composite key of the row last counted by TotalizaValor, used to count repeated rows only
    ''' once.
    ''' </summary>
    Dim locchave As String = ""
    Dim LocCampoTrabalho As String = ""
    Dim linhaBordero As String = ""
    Dim locLinha As String = ""
    Dim locCtaCorrente As String = ""
    Dim locCabecalhoVariavel As String = ""
    Dim LinhaImp As String = ""
    Dim LinhaAgencia As String = ""
    Dim LocTabelaLiquidoTemp As String = ""
    Dim locAviso As String = ""
    ''' <summary>
    ''' Folder and bare file name from the last Save As choice; they become the dialog's starting
    ''' point on the next click.
    ''' </summary>
    Dim locnmDir As String = ""
    Dim locNmArquivo As String = ""
#End Region

    ''' <summary>
    ''' Adds vlParcela into locValorTotalAgencia for consecutive rows whose nrAgenciaContaCorrente
    ''' equals PAgencia, starting at the current row. The recordset must be ordered by agency and
    ''' then by the six-part key, because only a change of key from the previous row counts a row.
    ''' The agency condition is tested again only after a row has been added. On return the cursor
    ''' is on the first row that was not consumed, or at EOF.
    ''' </summary>
    Private Sub TotalizaAgencia(ByVal PAgencia As Object)

        Dim locMatricula As String = ""
        locValorTotalAgencia = 0
        Do While snpSelecao("nrAgenciaContaCorrente").Value = PAgencia
            While Not snpSelecao.EOF
                ' The key joins matricula, contract, pension type, beneficiary, calculation type
                ' and habilitation. Adjacent rows with the same key fall through to the MoveNext
                ' at the end of the loop without being added.
                If Not locMatricula = (snpSelecao("cdMatricula").Value & snpSelecao("Sqcontrato").Value & snpSelecao("tpPensao").Value & snpSelecao("cdBeneficiario").Value & snpSelecao("tpCalculo").Value & snpSelecao("sqHabilitacao").Value) Then

                    locMatricula = snpSelecao("cdMatricula").Value & snpSelecao("Sqcontrato").Value & snpSelecao("tpPensao").Value & snpSelecao("cdBeneficiario").Value & snpSelecao("tpCalculo").Value & snpSelecao("sqHabilitacao").Value
                    ' Emission filter: index 0 skips rows with inPago = "N", index 1 keeps only
                    ' those rows, and any other index keeps every row.
                    Select Case cboEmissao.ListIndex
                        Case 0
                            If snpSelecao("inPago").Value = "N" Then
                                snpSelecao.MoveNext()
                                If snpSelecao.EOF Then
                                    Exit Sub
                                End If
                                Continue While
                            End If
                        Case 1
                            If snpSelecao("inPago").Value <> "N" Then
                                snpSelecao.MoveNext()
                                If snpSelecao.EOF Then
                                    Exit Sub
                                End If
                                Continue While
                            End If
                    End Select

                    ' Mudanca para trabalhar as informacoes do credito bloqueado, se está enable, pois soh pode ser escolhido se vc nao ignorar
                    If fraCreditoBloqueado.Enabled And chkIgnoraBloqueado.Value = System.Windows.Forms.CheckState.Unchecked Then

                        locRejeita = 0
                        glbSQL = "SELECT distinct dtFimBloqueio, dtEnvio from HistoricoCreditoBloqueado"
                        ' The competence date is written as a #mm/dd/yyyy# literal so the database
                        ' reads it in month-first order whatever the local date format is.
                        glbSQL += " Where DtCompetencia  = #" & Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL += "   and inCancelado = 0"
                        glbSQL += "   and cdMatricula = " & snpSelecao("cdMatricula").Value
                        glbSQL += "   and sqContrato = " & snpSelecao("Sqcontrato").Value

                        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpbloqueado)

                        Do While Not snpbloqueado.EOF
                            ' A blocked row with no end date rejects the payment outright.
                            If Not IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
                                snpSelecao.MoveNext()
                                locRejeita = -1
                                GoTo sai1
                            End If
                            ' Rejects when the block ends on or after the payment date. For
                            ' example, a block ending 10/05 with payment on 05/05 is rejected,
                            ' while payment on 11/05 passes this test.
                            If (IsDate6(mskdtPagamentoArquivo.Text)) AndAlso (CDate6(snpbloqueado("dtFimBloqueio").Value) >= CDate6(mskdtPagamentoArquivo.FormattedText)) Then
                                snpSelecao.MoveNext()
                                locRejeita = -1
                                GoTo sai1
                            End If
                            ' Second filter on send date: index 0 keeps only blocks that have a
                            ' dtEnvio, and index 1 keeps only blocks without one.
                            Select Case cboEmissaoBloq.ListIndex
                                Case 0
                                    If Not IsDate6(snpbloqueado("dtEnvio").Value) Then
                                        snpSelecao.MoveNext()
                                        locRejeita = -1
                                        GoTo sai1
                                    End If
                                Case 1
                                    If IsDate6(snpbloqueado("dtEnvio").Value) Then
                                        snpSelecao.MoveNext()
                                        locRejeita = -1
                                        GoTo sai1
                                    End If
                            End Select
                            snpbloqueado.MoveNext()

                        Loop
' Every rejection has already advanced snpSelecao, so Continue While reads the next row without a
' second MoveNext. The outer While test handles EOF.
sai1:
                        snpbloqueado.Close()

                        If locRejeita = -1 Then
                            Continue While
                        End If

                    End If

                    locValorTotalAgencia += snpSelecao("vlParcela").Value
                    snpSelecao.MoveNext()
                    If snpSelecao.EOF Then
                        Exit Sub
                    End If
                    ' Returns to the Do test so the new current row's agency is compared with
                    ' PAgencia before it is added.
                    Continue Do
                End If
                snpSelecao.MoveNext()
                If snpSelecao.EOF Then
                    Exit Sub
                End If
            End While
            Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Walks the whole recordset once, counting each six-part key once. It records each row's
    ''' account type in LocTotalTipoCC and adds the layout's accumulator columns into
    ''' LocvlAcumulado. VerificaCampoTotalizacao must run first so that LoccdCampoTotalizacao,
    ''' LocdsCampoTotalizacao and LocvlAcumulado are sized and filled.
    ''' </summary>
    Private Sub TotalizaValor()
        Dim LoccdCampo As Short
        Dim Loccdctro As Short
        Dim locCtaBanco As Boolean
        locValorTotal = 0
        ' Leaves only element 0. Slots from 1 upward hold account types, so an empty recordset
        ' produces no entries.
        Redim6(LocTotalTipoCC, 0, 0)
        locchave = ""
        While Not snpSelecao.EOF

            If locchave = (snpSelecao("cdMatricula").Value & snpSelecao("Sqcontrato").Value & snpSelecao("tpPensao").Value & snpSelecao("cdBeneficiario").Value & snpSelecao("tpCalculo").Value & snpSelecao("sqHabilitacao").Value) Then
                snpSelecao.MoveNext()
                If snpSelecao.EOF Then
                    Exit While
                End If
                Continue While
            End If

            locchave = (snpSelecao("cdMatricula").Value & snpSelecao("Sqcontrato").Value & snpSelecao("tpPensao").Value & snpSelecao("cdBeneficiario").Value & snpSelecao("tpCalculo").Value & snpSelecao("sqHabilitacao").Value)


            locCtaBanco = CBool(0)

            ' Linear search for this row's cdTipoContaCorrente. When it is not found, the array
            ' grows by one slot.
            For Loccdctro = 1 To UBound6(LocTotalTipoCC, 1)
                If LocTotalTipoCC(Loccdctro).Nivel = snpSelecao("cdTipoContaCorrente").Value Then
                    locCtaBanco = CBool(-1)
                    Exit For
                End If
            Next Loccdctro
            If Not locCtaBanco Then
                RedimPreserve6(LocTotalTipoCC, 0, UBound6(LocTotalTipoCC, 1) + 1)
            End If

            LocTotalTipoCC(UBound6(LocTotalTipoCC, 1)).Nivel = snpSelecao("cdTipoContaCorrente").Value
            LocTotalTipoCC(UBound6(LocTotalTipoCC, 1)).valor1 += 1

            ' For each accumulator field from 1 to the upper bound, the column named in
            ' LocdsCampoTotalizacao is added. Field codes 118, 120 to 124 and 127 are not summed
            ' here.
            For Loccdctro = 1 To UBound6(LoccdCampoTotalizacao, 1)
                LoccdCampo = LoccdCampoTotalizacao(Loccdctro)
                Select Case LoccdCampo
                    Case 120, 121, 122, 123, 124, 127
                    Case 118
                    Case Else
                        LocvlAcumulado(Loccdctro) += snpSelecao(LocdsCampoTotalizacao(Loccdctro)).Value
                End Select
            Next

            snpSelecao.MoveNext()

        End While
        ' Rewinds the cursor so the rows can be read again from the start after totalling.
        snpSelecao.MoveFirst()

    End Sub

    ''' <summary>
    ''' Shows a Save As dialog (Action = 2) and splits the chosen path into folder and file name.
    ''' CancelError with On Error Resume Next makes cancel raise an error, so the text box changes
    ''' only when a file was actually chosen.
    ''' </summary>
    Public Sub txtNmArquivo_ButtonClick()

        On Error Resume Next
        cmdAchaArquivo.FileName = If(locNmArquivo <> "", locNmArquivo, "*.TXT")
        cmdAchaArquivo.Filter = "Arq. créd. Banc. (*.TXT)|*.TXT|Arq. créd. Banc. (*.REM)|*.REM|Todos os arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".txt;.rem"
        cmdAchaArquivo.InitDir = If(locnmDir <> "", locnmDir, CurDir6(""))
        cmdAchaArquivo.FileName = locNmArquivo
        cmdAchaArquivo.DialogTitle = "Salvar Como"
        cmdAchaArquivo.Action = 2
        If Err.Number = 0 Then
            txtNmArquivo.Text = cmdAchaArquivo.FileName
        End If

        ' The single-space values act as markers. If the text has no backslash they stay " ", so
        ' the Trim checks below replace them with the current folder and the whole text.
        locnmDir = " "
        locNmArquivo = " "
        ' Scanning ix downward, InStr finds the first backslash at or after ix, so the first match
        ' is the last backslash. For "C:\dados\arq.txt" the match is at position 9, giving
        ' "C:\dados\" and "arq.txt".
        For ix As Short = Len6(txtNmArquivo.Text) To 1 Step -1
            If InStr(ix, txtNmArquivo.Text, "\", vbTextCompare) > 0 Then
                locnmDir = Mid(txtNmArquivo.Text, 1, InStr(ix, txtNmArquivo.Text, "\", vbTextCompare))
                locNmArquivo = Mid(txtNmArquivo.Text, Len6(locnmDir) + 1, Len6(txtNmArquivo.Text))
                Exit For
            End If
        Next ix
        If locNmArquivo = "" Then
            locNmArquivo = txtNmArquivo.Text
        End If
        ' Names starting with "." or "\." are rejected, and focus returns to the field.
        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            Call supSMsgBox("Nome do arquivo inválido.", vbCritical)
            Call supVoltaCampo(txtNmArquivo)
            Exit Sub
        End If
        If Trim(locnmDir) = "" Then
            locnmDir = CurDir6("")
        End If
        If Trim(locNmArquivo) = "" Then
            locNmArquivo = txtNmArquivo.Text
        End If
        Call supVoltaCampo(txtNmArquivo)

    End Sub

    ''' <summary>
    ''' Validates the file name and asks before overwriting an existing file. It then opens the file
    ''' for Output under locNumeroArquivo and leaves it open for the writing steps.
    ''' </summary>
    Public Sub txtNmArquivo_Leave()
        Dim locResult As Short
        If Not supValidaCampo(txtNmArquivo) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNmArquivo) Then
            Exit Sub
        End If
        ' Counts the characters after the first dot. "saida.txt" gives 9 - 6 = 3 and passes, while
        ' "saida.text" gives 4 and fails. A name with no dot gives InStr 0, so any name longer
        ' than three characters fails.
        If Len6(Trim(txtNmArquivo.Text)) - InStr(txtNmArquivo.Text, ".") > 3 Then
            Call supSMsgBox("Extensão do Arquivo inválida", vbExclamation)
            Call supVoltaCampo(txtNmArquivo)
            Exit Sub
        End If

        ' Errors are checked through Err.Number. It is cleared before each open so each check
        ' reflects only that open.
        On Error Resume Next
        FileClose6(locNumeroArquivo)

        locNumeroArquivo = FreeFile6(0)
        Err.Number = 0
        ' Opening for Input is used as an existence probe: if it succeeds, the file already
        ' exists.
        FileOpen6(locNumeroArquivo, Trim(txtNmArquivo.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            FileClose6(locNumeroArquivo)
            locResult = supFMsgBox("Arquivo: " & Trim(txtNmArquivo.Text) & " já existe. Deseja substituí-lo?", vbYesNo + vbQuestion, 0)
            If locResult = vbYes Then
                Kill(Trim(txtNmArquivo.Text))
            Else
                Call supVoltaCampo(txtNmArquivo)
                Exit Sub
            End If
        Else
            FileClose6(locNumeroArquivo)
        End If
        Err.Number = 0
        FileOpen6(locNumeroArquivo, Trim(txtNmArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Criação do Arquivo " & Trim(txtNmArquivo.Text), vbCritical)
            Call supVoltaCampo(txtNmArquivo)
            FileClose6(locNumeroArquivo)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Desktop only: positions the modal calendar at the control's lower-right corner, offset by
    ''' the form's position. After the calendar closes, it writes glbdtCalendario into the control
    ''' as dd/mm/yyyy.
    ''' </summary>
    Private Sub ConsultaCalendario(parControl As ISUMask)

        If supAmbienteDesktop() Then
            With CType(CType(MyBase.Form, SUControls.SUForm), VB6Form)
                Dim txt = CType(parControl, SUControls.SUMask)
                glbTopCalendario = .Top + txt.Top + txt.Height
                glbLeftCalendario = .Left + txt.Left + txt.Width
            End With
            frmCalendario.Show(vbModal, Nothing)
            CType(parControl, SUControls.SUMask).Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
        End If
    End Sub
    ''' <summary>
    ''' Sets locTemSequencia when the chosen layout has a detail line, other than the header and
    ''' trailer record types, that contains field 9006.
    ''' </summary>
    Private Sub Verifica_Sequencia_Registro()
        ' Para diferenciar os registros na analise de inconsistencias

        locTemSequencia = CBool(0)
        ' Val turns non-numeric text into 0, and Str places the number in the SQL text.
        glbSQL = "SELECT * FROM FormatacaoArquivo WHERE cdFormatacao = " & Str(Val(mskCdFormatacao.Text))

        glbSQL += " AND cdTipoFormatacao = 2 "
        glbSQL = glbSQL & " AND nrSequenciaTipoRegistro <> " & CStr(LocTpRegHeader)
        glbSQL = glbSQL & " AND nrSequenciaTipoRegistro <> " & CStr(LocTpRegTrailer)
        glbSQL = glbSQL & " AND FormatacaoArquivo.cdCampo = " & 9006 'CDCOLUNASEQREG
        glbSQL += " and cdTipoRegistro = 2 "


        ' The recordset is read and closed only when supCreateRecordset returns False. Otherwise
        ' locTemSequencia keeps its reset value.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFormatacaoArquivo) = False Then

            With snpFormatacaoArquivo
                If .EOF = False Then
                    locTemSequencia = CBool(-1)
                End If

            End With
            snpFormatacaoArquivo.Close()

        End If

    End Sub


    ''' <summary>
    ''' Loads the layout's accumulator fields (field 9005, joined to CampoBaseDados through
    ''' nrCampoAcumulador) into four parallel arrays indexed from 1. Index 0 is unused, which
    ''' matches the loops in TotalizaValor. With no matching rows, each array keeps only index 0.
    ''' </summary>
    Private Sub VerificaCampoTotalizacao()
        Dim locConta As Short
        Dim snpCampoTotalizacao As DAORecordset

        ReDim LoccdCampoTotalizacao(0)
        ReDim LocdsCampoTotalizacao(0)
        ReDim LocvlCampoTotalizacao(0)
        ReDim LocvlAcumulado(0)

        glbSQL = "SELECT * FROM FormatacaoArquivo, CampoBaseDados WHERE cdFormatacao = " & Str(Val(mskCdFormatacao.Text))
        glbSQL += " AND cdTipoFormatacao = 2 "

        glbSQL += " and FormatacaoArquivo.cdCampo = 9005 " 'campo acumulador
        glbSQL += " and CampoBaseDados.cdCampo =  FormatacaoArquivo.nrCampoAcumulador"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCampoTotalizacao) = False Then

            With snpCampoTotalizacao
                If .EOF = False Then


                    ' Moving to the last record and back makes RecordCount the full count of the
                    ' DAO snapshot before it sizes the arrays. For example, three rows give
                    ' indexes 0 to 3.
                    .MoveLast(0)
                    .MoveFirst()
                    ReDim LoccdCampoTotalizacao(.RecordCount)
                    ReDim LocdsCampoTotalizacao(.RecordCount)
                    ReDim LocvlCampoTotalizacao(.RecordCount)
                    ReDim LocvlAcumulado(.RecordCount)

                    For locConta = 1 To .RecordCount


                        LoccdCampoTotalizacao(locConta) = snpCampoTotalizacao("nrCampoAcumulador").Value
                        LocdsCampoTotalizacao(locConta) = snpCampoTotalizacao("nmCampo").Value
                        LocvlCampoTotalizacao(locConta) = snpCampoTotalizacao("vlConteudo").Value
                        LocvlAcumulado(locConta) = 0


                        .MoveNext()
                    Next
                End If
            End With
            snpCampoTotalizacao.Close()

        End If

    End Sub

    ''' <summary>
    ''' Passes the owning form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub


End Class
