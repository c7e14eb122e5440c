' Gera writes a fixed-width text file of 250-character records: one header, one detail record per
' employee row and one trailer carrying the record count and the value total. It first checks the
' path typed in txtnmArquivoIntegracao and opens that file for output, asking before it overwrites
' an existing file. It also opens IpeCriti.txt in the application folder, where rows with a zero
' cdSysalia or a zero value are logged. Detail rows are read back from locTabelaClassifica; for
' grouped companies that table is first emptied and rebuilt from IPERGSAGRUPADA. The form-level
' flag locCancelaProcesso is polled throughout, and a set flag sends control to Finaliza.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Support
Imports SULibrary
Imports GP.Comum.CalcularSYSALIA.CalcularSysalia
Imports GP.Comum.CalcularSysalia

Partial Friend Class frmSysaliaMovimento
	Inherits frmBase
	Private Sub Gera()

		On Error GoTo Trata_Erro

		Dim locNumBytes As Short
		Dim locPercPanel As Double
		Dim locNumArquivo As Short
		Dim locNumArquivoCritica As Short
		Dim locNomeArquivo As String
		Dim locNmArquivo As String
		Dim locMatricula As Double
		Dim TotalFuncionario As Short
		Dim locTotValor As Double
		Dim locValor As Double
		Dim locCdSysaliaAnt As Double
		Dim locRepitido As Boolean
		Dim locnmDumpAux As String
		Dim locNmFuncionario As String

        ' The flag read here picks the employee processing routine further down and whether
        ' locTabelaClassifica is rebuilt from IPERGSAGRUPADA before it is read.
        locUtilizaEmpresasAgrupadas = funEmpresasAgrupadas()

        LocFundoPrevidencia = BuscaFundoPrevidencia()


        'tratamento verbas
        Call CarregaVerba()

        'Se cancelar a importação de verbas
        If locCancelaProcesso = True Then
            GoTo Finaliza
        End If

        'Verificar o nome informado no "txtnmArquivoIntegracao"
        Select Case InStr(1, Me.txtnmArquivoIntegracao.Text, ".txt", VB.CompareMethod.Text)
            ' InStr with a text compare returns 0 only when ".txt" appears nowhere in the text, in
            ' any letter case, so any name containing it passes.
            Case Is <= 0
                Call modSULIB.supSMsgBox("Extensão do arquivo difere de .txt.", MsgBoxStyle.Exclamation)
                Call modSULIB.supVoltaCampo(Me.txtnmArquivoIntegracao)
                Exit Sub
        End Select

        'Separar o nome do diretório do nome do arquivo
        locnmDiretorio = " "
        locNomeArquivo = " "
        ' Scanning start positions from the end, the first position whose InStr finds a backslash
        ' marks the last backslash; e.g. for "C:\dados\mov.txt" that is position 9, giving
        ' directory "C:\dados\" and name "mov.txt".
        For locNumBytes = Len6(Me.txtnmArquivoIntegracao.Text) To 1 Step -1
            Select Case InStr(locNumBytes, Me.txtnmArquivoIntegracao.Text, "\", VB.CompareMethod.Text)
                Case Is > 0
                    locnmDiretorio = Mid(Me.txtnmArquivoIntegracao.Text, 1, InStr(locNumBytes, Me.txtnmArquivoIntegracao.Text, "\", VB.CompareMethod.Text))
                    locNomeArquivo = Mid(Me.txtnmArquivoIntegracao.Text, Len6(locnmDiretorio) + 1, Len6(Me.txtnmArquivoIntegracao.Text))
                    Exit For
            End Select
        Next locNumBytes

        'Forçar a colocação do diretório se o usuário informar só o nome do arquivo
        If locNomeArquivo = "" Then
            locNomeArquivo = Me.txtnmArquivoIntegracao.Text
        End If

        ' A name that begins with a dot has nothing before its extension, so it is refused and
        ' focus goes back to the field.
        If VB.Left(locNomeArquivo, 1) = "." Or VB.Left(locNomeArquivo, 2) = "\." Then
            Call modSULIB.supSMsgBox("Nome do arquivo inválido.", MsgBoxStyle.Exclamation)
            Call modSULIB.supVoltaCampo(Me.txtnmArquivoIntegracao)
            Exit Sub
        End If

        'Verificar se o dirétorio é inválido
        On Error Resume Next
        ' Resume Next is active from the line above, so an error raised by Dir6 does not stop the
        ' check; only an empty result shows the message.
        If Dir6(locnmDiretorio, FileAttribute.Normal) = "" Then
            Call modSULIB.supSMsgBox("O caminho informado é inválido.", MsgBoxStyle.Exclamation)
            Call modSULIB.supVoltaCampo(Me.txtnmArquivoIntegracao)
            Exit Sub
        End If
        locNmArquivo = txtnmArquivoIntegracao.Text

        'Nova metodologia: Abrir o arquivo com "Open", fazer uma leitura e, se não ocorrer erro,
        'perguntar se deseja ou não substituir o arquivo.
        locNumArquivo = FreeFile6(0)
        FileClose6(locNumArquivo)
        FileOpen6(locNumArquivo, locNmArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then
            ' A result of 6 is the Yes button; any other answer closes the probe handle and leaves
            ' without writing.
            If modSULIB.supFMsgBox("Arquivo: " & locNmArquivo & " já existe. Deseja substituí-lo?", MsgBoxStyle.YesNo _
                + MsgBoxStyle.Question, 0) = 6 Then

                FileClose6(locNumArquivo)

                ' Err is cleared so the test after the Output open reflects only that open and not
                ' the earlier probe.
                Err.Number = 0
                FileOpen6(locNumArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    ' Error 70 (permission denied) is taken to mean another process holds the file
                    ' exclusively; other errors get a generic creation message.
                    If Err.Number = 70 Then
                        glbMsg = "Arquivo: " & locNmArquivo
                        glbMsg = glbMsg & Chr(10) & " já está sendo utilizado em modo exclusivo por outro usuário."
                        Call modSULIB.supSMsgBox(glbMsg, MsgBoxStyle.Critical)
                    Else
                        Call modSULIB.supSMsgBox("Erro na criação do arquivo " & locNmArquivo & ".", MsgBoxStyle.Exclamation)
                    End If
                    Call modSULIB.supVoltaCampo(Me.txtnmArquivoIntegracao)
                    Exit Sub
                End If

            Else
                FileClose6(locNumArquivo)
                Call modSULIB.supVoltaCampo(Me.txtnmArquivoIntegracao)
                Exit Sub
            End If
        Else
            'Arquivo não existia. Abrir novamente e continuar.
            FileClose6(locNumArquivo)
            ' Here the Input probe failed, so the error it left is cleared before the file is
            ' created with an Output open.
            Err.Number = 0
            FileOpen6(locNumArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                If Err.Number = 70 Then
                    glbMsg = "Arquivo: " & locNmArquivo
                    glbMsg = glbMsg & Chr(10) & " já está sendo utilizado em modo exclusivo por outro usuário."
                    Call modSULIB.supSMsgBox(glbMsg, MsgBoxStyle.Critical)
                Else
                    Call modSULIB.supSMsgBox("Erro na criação do arquivo " & locNmArquivo & ".", MsgBoxStyle.Critical)
                End If
                Call modSULIB.supVoltaCampo(Me.txtnmArquivoIntegracao)
                Exit Sub
            End If
        End If

        locNumArquivoCritica = FreeFile6(0)
        ' The critique file is reopened for Output on every run, so it holds only the current
        ' run's problem rows.
        FileOpen6(locNumArquivoCritica, (App6.Path & "\IpeCriti.txt"), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Resume Next is replaced by the Trata_Erro handler now that the file checks that rely on
        ' it are done.
        On Error GoTo Trata_Erro

        ' The toolbar stays disabled while the file is built; Finaliza and the case 2 branch of
        ' Trata_Erro turn the buttons back on.
        sbbButtonBar.ButtonEnabled("Gera") = False
        sbbButtonBar.ButtonEnabled("Seleciona") = False
        sbbButtonBar.ButtonEnabled("Limpa") = False
        sbbButtonBar.ButtonEnabled("Visualiza") = False
        sbbButtonBar.ButtonEnabled("Imprime") = False

        pnlAviso.FloodPercent = 0
        locNumBytes = 0
        pnlAviso.FloodShowPct = True
        pnlAviso.FloodType = 1
        lblAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        pnlAviso.FloodColor = System.Drawing.Color.Blue
        pnlAviso.ForeColor = System.Drawing.Color.Blue
        lblAviso.BackColor = FromOleColor6(&H80FFFF)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        locCancelaProcesso = False


        TotalFuncionario = 0
        locTotValor = 0
        On Error GoTo 0
        locLinha = ""

        '01 Cabeçalho
        'Tipo Emrpesa
        locLinha = Format6(Val(Me.mskContrato.Text), "000", 0, 0)
        ' The contract number is kept as a number for the first field of every detail record and
        ' of the trailer.
        locMatricula = Val(Me.mskContrato.Text)
        'Matricula
        locLinha = locLinha & "00000000"

        ' With the 13th option checked the period is "13" followed by characters 4 to 7 of the
        ' MM/AAAA mask, which is the year; otherwise the first of the month is formatted as
        ' yyyymm.
        If chk13.Value = VBRUN.CheckBoxConstants.vbChecked Then
            'Mes Inicial
            'Tipo de Folha + Ano
            locLinha = locLinha & "13" & Mid(Me.mskDtMov.FormattedText, 4, 4)
        Else
            'Mes Inicial
            'Ano + Mes
            locLinha = locLinha & Format6("01/" & Me.mskDtMov.FormattedText, "yyyymm", 0, 0)
        End If

        ' ListIndex 0 gives "1" and 1 gives "2"; every other index, including -1 with nothing
        ' selected, gives "3".
        If Me.cboTipo.ListIndex = 0 Then
            locLinha = locLinha & "1"
        Else
            If Me.cboTipo.ListIndex = 1 Then
                locLinha = locLinha & "2"
            Else
                locLinha = locLinha & "3"
            End If
        End If

        'brancos
        locLinha = locLinha & Space(232)

        FilePrintLine6(locNumArquivo, locLinha)

        'processa funcionarios
        If locUtilizaEmpresasAgrupadas = False Then
            Call processaFuncionariosEmpresaSYSALIA()
            'processa funcionários empresas agrupadas
        Else
            Call processaFuncionariosEmpresaAgrupadaSYSALIA()
        End If

        'trata registro funcionário
        If locCancelaProcesso = True Then
            GoTo Finaliza
        End If

        pnlAviso.ForeColor = System.Drawing.Color.Blue
        pnlAviso.FloodPercent = 0
        locNumBytes = 0
        locCdSysaliaAnt = 0

        If locUtilizaEmpresasAgrupadas = False Then
            ' Order "A" sorts by name, any other value by matricula and contract; the order
            ' decides which rows are adjacent for the value merge in the detail loop.
            glbSQL = "Select * from " & locTabelaClassifica
            glbSQL = glbSQL & " ORDER BY "
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " NmFuncionario, cdmatricula, SqContrato"
            Else
                glbSQL = glbSQL & " cdmatricula, SqContrato "
            End If

            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SU_Recordset, glbPlataforma, snpFuncionario) Then
                GoTo Finaliza
            End If
            GoTo EmpresaNaoAgrupadaSYSALIA
        Else
            pnlAviso.FloodPercent = 0
            locNumBytes = 0
            pnlAviso.FloodShowPct = True
            pnlAviso.FloodType = 1
            lblAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            pnlAviso.FloodColor = System.Drawing.Color.Blue
            pnlAviso.ForeColor = System.Drawing.Color.Blue
            lblAviso.BackColor = FromOleColor6(&H80FFFF)

            'Apagar Funcionários em EmpresasAgrupadas
            glbSQL = "DELETE from " & locTabelaClassifica
            ' The DELETE is sent as an action query and its result is not tested, so processing
            ' continues either way.
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SU_Action_SQL, glbPlataforma) Then
            End If

            'Pesquisar Funcionários na tabela ClassificaAgrupada
            glbSQL = "Select * from IPERGSAGRUPADA"
            glbSQL = glbSQL & " ORDER BY "
            glbSQL = glbSQL & " cdMatricula, cdSysalia"
            ' This recordset is read from the company database, unlike locTabelaClassifica, which
            ' lives in the work database.
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SU_Recordset, glbPlataforma, snpEmpresasAgrupadas) Then
                GoTo Finaliza
            End If

            ' Each IPERGSAGRUPADA row, read in cdMatricula and cdSysalia order, is passed on to
            ' rebuild locTabelaClassifica before it is read back below.
            While snpEmpresasAgrupadas.EOF = False

                DoEvents6()

                If snpEmpresasAgrupadas.RecordCount > 0 Then
                    ' Each record is worth 100 / RecordCount percent of the bar; e.g. 200 records
                    ' advance it by 0.5 per row.
                    locPercPanel = 100 / snpEmpresasAgrupadas.RecordCount
                Else
                    locPercPanel = 0
                End If

                pnlAviso.FloodPercent = locNumBytes * locPercPanel

                ' Once the bar is past half the records, the percentage text switches to the label
                ' background color.
                If locNumBytes > (snpEmpresasAgrupadas.RecordCount / 2) Then
                    pnlAviso.ForeColor = FromOleColor6(&H80FFFF)
                End If

                ' subAtualizaTabelaClassifica is called once per IPERGSAGRUPADA row while the
                ' recordset is still positioned on it.
                subAtualizaTabelaClassifica()

                locNumBytes = locNumBytes + 1

                snpEmpresasAgrupadas.MoveNext()

            End While

            snpEmpresasAgrupadas.Close()

            'Pesquisar Funcionários na tabela ClassificaAgrupada
            glbSQL = "Select * from " & locTabelaClassifica
            glbSQL = glbSQL & " ORDER BY "
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " NmFuncionario, cdmatricula, SqContrato"
            Else
                glbSQL = glbSQL & " cdmatricula, SqContrato "
            End If

            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SU_Recordset, glbPlataforma, snpFuncionario) Then
                GoTo Finaliza
            End If
            GoTo EmpresaNaoAgrupadaSYSALIA
        End If

' Both branches arrive here with snpFuncionario open on locTabelaClassifica in the chosen order.
EmpresaNaoAgrupadaSYSALIA:

        pnlAviso.FloodPercent = 0
        locNumBytes = 0
        pnlAviso.FloodShowPct = True
        pnlAviso.FloodType = 1
        lblAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        pnlAviso.FloodColor = System.Drawing.Color.Blue
        pnlAviso.ForeColor = System.Drawing.Color.Blue
        lblAviso.BackColor = FromOleColor6(&H80FFFF)

        ' With no records locPercPanel is not reset, but the loop below then does not run, so it
        ' is never used.
        If snpFuncionario.RecordCount > 0 Then
            locPercPanel = 100 / snpFuncionario.RecordCount
        End If

        cmdCancelaProcesso.Visible = True
        pnlAviso.FloodPercent = 0

        Do While Not snpFuncionario.EOF

            DoEvents6()
            If locCancelaProcesso Then
                GoTo Finaliza
            End If

            '02 Inicio Dados do Funcionário para o Arquivo

            locLinha = ""
            ' Detail layout: 3+8+13+2+32+40+8+8+8+8 characters, then sex and marital status,
            ' 10+11+11 digits and 86 spaces, which is 250 characters when cdSexo is one character.
            locLinha = Format6(locMatricula, "000", 0, 0)
            ' The matricula and contract are joined as text before padding; e.g. cdMatricula 12345
            ' and sqContrato 1 give "123451" and then "00123451".
            locLinha = locLinha & Format6(snpFuncionario("cdMatricula").Value & snpFuncionario("sqContrato").Value, "00000000", 0, 0)
            'Cod SYSALIA
            locLinha = locLinha & Format6(snpFuncionario("cdSysalia").Value, "0000000000000", 0, 0)

            If snpFuncionario("cdSysalia").Value = 0 Then
                ' The critique line shows the matricula as six characters, a dash and the seventh
                ' digit; e.g. 1234567 with contract 2 gives "123456-7/2 " plus the name, padded
                ' and cut to 66 characters before the message.
                locnmDumpAux = Mid(Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0), 1, 6) & "-" & Mid(Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0), 7, 1) & "/" & snpFuncionario("sqContrato").Value & " " & snpFuncionario("nmFuncionario").Value & Space(80)
                locnmDumpAux = VB.Left(locnmDumpAux, 66) & "   Matrícula Sysalia inválida"

                FilePrintLine6(locNumArquivoCritica, locnmDumpAux)
            End If

            locLinha = locLinha & Format6(snpFuncionario("cdSituacao").Value, "00", 0, 0)
            'Data Evento
            Format6(snpFuncionario("dtSituacao").Value, "yyyymmdd", 0, 0)
            'Nome Segurado

            locNmFuncionario = funAcertaCaracteresPessoaSYSALIA(snpFuncionario("nmFuncionario").Value)

            ' The name is made exactly 32 characters long, cut or padded with spaces, so the
            ' fields after it keep their positions.
            If Len6(locNmFuncionario) > 32 Then
                locLinha = locLinha & Mid(locNmFuncionario, 1, 32)
            Else
                locLinha = locLinha & locNmFuncionario & Space(32 - Len6(locNmFuncionario))
            End If

            ' The address field is always 40 characters, and a null or empty address becomes 40
            ' spaces.
            If IsNullOrEmpty(snpFuncionario("dsEndereco").Value) = False Then
                If Len6(snpFuncionario("dsEndereco").Value) = 40 Then
                    locLinha = locLinha & Mid(snpFuncionario("dsEndereco").Value, 1, 40)
                Else
                    locLinha = locLinha & Mid(snpFuncionario("dsEndereco").Value, 1, 40) & Space(40 - Len6(Mid(snpFuncionario("dsEndereco").Value, 1, 40)))
                End If
            Else
                locLinha = locLinha & Space(40)
            End If

            'Endereco
            locLinha = locLinha & Format6(snpFuncionario("cdCep").Value, "00000000", 0, 0)

            'CEP
            locLinha = locLinha & Format6(snpFuncionario("dtIngresso").Value, "yyyymmdd", 0, 0)
            'Data de Ingresso Fundo

            locLinha = locLinha & Format6(snpFuncionario("dtSituacao").Value, "yyyymmdd", 0, 0)
            'Data de Cadastro
            locLinha = locLinha & Format6(snpFuncionario("DtNascimento").Value, "yyyymmdd", 0, 0)
            'Data de Nascimento
            locLinha = locLinha & snpFuncionario("cdSexo").Value
            'Sexo

            If snpFuncionario("cdEstadoCivil").Value = "99" Then
                ' Code "99" is written as a single space; any other code is formatted as one
                ' digit.
                locLinha = locLinha & " "
                'Estado Civil
            Else
                locLinha = locLinha & Format6(snpFuncionario("cdEstadoCivil").Value, "0", 0, 0)
                'Estado Civil
            End If

            'Cart Identidade
            locLinha = locLinha & Format6(Trim(snpFuncionario("nrIdentidade").Value), "0000000000", 0, 0)

            'CPFCei
            locLinha = locLinha & Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0)

            ' The current row's value is kept here because the recordset moves on before the
            ' record is written.
            locValor = snpFuncionario("vlMovimento").Value

            If locValor = 0 Then
                locnmDumpAux = Mid(Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0), 1, 6) & "-" & Mid(Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0), 7, 1) & "/" & snpFuncionario("sqContrato").Value & " " & snpFuncionario("nmFuncionario").Value & Space(80)
                locnmDumpAux = VB.Left(locnmDumpAux, 66) & "   Valor zerado"

                FilePrintLine6(locNumArquivoCritica, locnmDumpAux)
            End If

            ' locCdSysaliaAnt starts at 0, so a first row with cdSysalia 0 also counts as repeated.
            If snpFuncionario("cdSysalia").Value = locCdSysaliaAnt Then
                locRepitido = True
            Else
                locRepitido = False
            End If

            ' The current code is stored before moving, so the look-ahead below compares the next
            ' row with this one.
            locCdSysaliaAnt = snpFuncionario("cdSysalia").Value

            ' The recordset moves on before this row's record is finished, because the value
            ' written depends on the next row.
            snpFuncionario.MoveNext()
            If snpFuncionario.EOF Then
                ' On the last row the value is always added to the total, but its record is left
                ' out when summing is checked and the row repeats the previous code.
                locTotValor = locTotValor + locValor
                ' Values are written in hundredths on 11 digits; e.g. 123.45 becomes 12345 and
                ' then "00000012345".
                locLinha = locLinha & Format6(locValor * 100, "00000000000", 0, 0)
                locLinha = locLinha & Space(86)
                If chkSoma.Value = VBRUN.CheckBoxConstants.vbChecked And locRepitido = True Then
                    'Não grava o último que repetiu
                Else
                    FilePrintLine6(locNumArquivo, locLinha)
                    TotalFuncionario = TotalFuncionario + 1
                End If
            Else
                ' A next row with cdSysalia 0 is never merged, so the current row is written with
                ' its own value alone.
                If snpFuncionario("cdSysalia").Value = 0 Then
                    locTotValor = locTotValor + locValor
                    locLinha = locLinha & Format6(locValor * 100, "00000000000", 0, 0)
                    locLinha = locLinha & Space(86)
                    FilePrintLine6(locNumArquivo, locLinha)
                    TotalFuncionario = TotalFuncionario + 1

                Else
                    ' When the next row has the same code and summing is checked, one record
                    ' carries both values, both go into the total, and the extra MoveNext skips
                    ' the next row; e.g. 10.00 + 5.50 gives "00000001550".
                    If snpFuncionario("cdSysalia").Value = locCdSysaliaAnt And chkSoma.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        locTotValor = locTotValor + locValor
                        locLinha = locLinha & Format6((locValor + snpFuncionario("vlMovimento").Value) * 100, "00000000000", 0, 0)
                        locTotValor = locTotValor + snpFuncionario("vlMovimento").Value
                        locLinha = locLinha & Space(86)
                        FilePrintLine6(locNumArquivo, locLinha)
                        TotalFuncionario = TotalFuncionario + 1
                        snpFuncionario.MoveNext()
                    Else
                        ' With no merge the current row is written alone and the next row is
                        ' handled on the following pass.
                        locTotValor = locTotValor + locValor
                        locLinha = locLinha & Format6(locValor * 100, "00000000000", 0, 0)
                        locLinha = locLinha & Space(86)
                        FilePrintLine6(locNumArquivo, locLinha)
                        TotalFuncionario = TotalFuncionario + 1
                    End If
                End If
            End If

            'Se Soma = Sim-> no Repetido, no Sem Sysalia e antes do último
            'Se "Não" -> no Sem Sysalia e antes do último

            locNumBytes = locNumBytes + 1
            ' The counter grows once per loop pass, and a merged pass consumes two rows.
            pnlAviso.FloodPercent = locNumBytes * locPercPanel

            If locNumBytes > (snpFuncionario.RecordCount / 2) Then
                pnlAviso.ForeColor = FromOleColor6(&H80FFFF)
            End If

        Loop


        snpFuncionario.Close()

        locLinha = ""
        ' Trailer layout: contract 3 digits, "99999999", record count 5 digits, total in
        ' hundredths 17 digits and 217 spaces, also 250 characters; e.g. a total of 1234.56 is
        ' written as 123456 padded to 17 digits.
        locLinha = Format6(locMatricula, "000", 0, 0)
        'Matricula organização
        locLinha = locLinha & "99999999"
        locLinha = locLinha & Format6(TotalFuncionario, "00000", 0, 0)
        locLinha = locLinha & Format6(locTotValor * 100, "00000000000000000", 0, 0)
        locLinha = locLinha & Space(217)
        FilePrintLine6(locNumArquivo, locLinha)

' Finaliza is reached by a normal end, by a cancel and by a failed recordset; it restores the
' progress panel, cursor and buttons and closes both output files.
Finaliza:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        lblAviso.Visible = False
        pnlAviso.FloodShowPct = False
        pnlAviso.FloodType = 0
        pnlAviso.FloodColor = System.Drawing.Color.Blue
        pnlAviso.ForeColor = System.Drawing.Color.Blue
        lblAviso.BackColor = FromOleColor6(&H80FFFF)
        cmdCancelaProcesso.Visible = False

        sbbButtonBar.ButtonEnabled("Gera") = True
        sbbButtonBar.ButtonEnabled("Limpa") = True
        sbbButtonBar.ButtonEnabled("Visualiza") = True
        sbbButtonBar.ButtonEnabled("Imprime") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True

        FileClose6(locNumArquivo)
        FileClose6(locNumArquivoCritica)
        ' Only a run that was not cancelled offers to show the generated file and then calls
        ' VerificaCriticas.
        If locCancelaProcesso Then
            Call modSULIB.supSMsgBox("Processo cancelado.", MsgBoxStyle.Exclamation)
        Else

            If modSULIB.supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
                modSUPRINT.glbNomeArquivoDisco = txtnmArquivoIntegracao.Text
                Call supVisualizacaoRelatorio(True, modSUPRINT.glbNomeArquivoDisco)
            End If

            VerificaCriticas()

        End If
        ' The flag is cleared so the next run does not stop at its first check.
        locCancelaProcesso = False

        'Atribui foco

        MyBase.SetFocus()
        FileClose6(locNumArquivo)
        FileClose6(locNumArquivoCritica)

        ' The form is cleared after every pass through Finaliza, cancelled or not.
        Call Limpa_Form()
        Exit Sub

        'Tratamento de erros
Trata_Erro:

        ' supVerificaErro picks the recovery: 1 retries the failing statement with Resume, 2
        ' clears the form, restores the panel, closes the files and re-enables the buttons, and
        ' any other result falls through to End Sub.
        Select Case modSULIB.supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call modSULIB.supLimpaForm(Me)

                'Restaura o cursor para seu aspecto normal
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                'Torna invisível o Label de Aviso e seu Painel
                lblAviso.Visible = False
                pnlAviso.FloodShowPct = False
                pnlAviso.FloodType = 0
                pnlAviso.FloodColor = System.Drawing.Color.Blue
                pnlAviso.ForeColor = System.Drawing.Color.Blue
                lblAviso.BackColor = FromOleColor6(&H80FFFF)
                cmdCancelaProcesso.Visible = False

                FileClose6(locNumArquivo)
                FileClose6(locNumArquivoCritica)


                sbbButtonBar.ButtonEnabled("Gera") = True
                sbbButtonBar.ButtonEnabled("Limpa") = True
                sbbButtonBar.ButtonEnabled("Visualiza") = True
                sbbButtonBar.ButtonEnabled("Imprime") = True
        End Select

    End Sub
End Class
