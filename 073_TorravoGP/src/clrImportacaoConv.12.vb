' Imports a text file into a chosen database table for the controller's form, using the column
' mapping held in TabTabelaDBArquivo. Executa checks the mapping and the file path, opens an
' ".Err" report file, reads the first line to build TabArquivoIntegracao, then reopens the file
' and walks it line by line. Each line is cut into fields, either by a separator or by fixed start
' and width, and the fields go both into a clsContainer and into dsConteudoCampo before a
' per-table routine receives them. Funcionario rows go to clsAtualizacaoFuncionario, and the
' errors it returns are written to the report file. Much of the state, such as locRegistro, the
' file numbers and the counters, lives in class fields shared with those routines.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class clrImportacaoConv
	Inherits SUControlador
	
	''' <summary>
	''' Runs the whole import. Each failed check shows a message, moves focus and returns; the path
	''' and mapping checks all return before the report file is opened, so they must stay ahead of
	''' it.
	''' </summary>
	Private Sub Executa()
		
        Dim locConteudo As String = ""
        Dim locNrParte As Short
        Dim locErro As Short = 0
        Dim j, k, locInicio, locFim, locInicioCab, locFimCab As Short
        Dim locErrosFuncionario As String = ""
        Dim locContainer As New clsContainer()
        TrocaTab(picPrincipal, 1)
		locSubstitui = False
		locPassou = False
        Dim arrErros() As String
        Dim locIndErro As Short
        ' Parallel arrays: after ordering, arrNrCampo(j) holds a column number and arrIndice(j)
        ' the TabTabelaDBArquivo row that receives it.
        Dim arrIndice() As Short, arrNrCampo() As Short
        Dim locTotal, locIntervalo, locQtdBlocos, locInicioBloco As Short
        Dim locFimBloco As Object
        Dim locTroca As Short
        Dim locMensagem As String

        ' An empty width is stored as "0", and an empty start or a zero width forces the start to
        ' "0", so a row with a start but no width ends up with both zero. In fixed-width mode
        ' (ListIndex 1) the remaining mismatch, such as width "5" with no start, is rejected and
        ' the grid cursor goes to that row's column 3.
        For j = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            TabTabelaDBArquivo(j).inQtdadeBytes = If(TabTabelaDBArquivo(j).inQtdadeBytes = "", "0", TabTabelaDBArquivo(j).inQtdadeBytes)
            TabTabelaDBArquivo(j).inPosicaoInicial = If(TabTabelaDBArquivo(j).inPosicaoInicial = "" Or TabTabelaDBArquivo(j).inQtdadeBytes = "0", "0", TabTabelaDBArquivo(j).inPosicaoInicial)
            If cboTipoFormatacao.ListIndex = 1 Then
                If (TabTabelaDBArquivo(j).inPosicaoInicial = "0" And TabTabelaDBArquivo(j).inQtdadeBytes <> "0") Or (TabTabelaDBArquivo(j).inPosicaoInicial <> "0" And TabTabelaDBArquivo(j).inQtdadeBytes = "0") Then
                    supSMsgBox("Posição inicial e/ou largura inválida!", 48)
                    TrocaTab(picPrincipal, 1)
                    tgrTabelaDB.RowIndex = j
                    tgrTabelaDB.ColumnIndex = 3
                    Exit Sub
                End If
            End If
        Next j

        If locErro = -1 Then
            supSMsgBox("Falta relacionar a posição dos campos!", 48)
            TrocaTab(picPrincipal, 1)
            tgrTabelaDB.RowIndex = 1
            tgrTabelaDB.ColumnIndex = 3
            Exit Sub
        End If

        ' Fixed-width mode needs at least one row with a start, a width or a fixed content;
        ' locErro starts at -1 and any such row resets it to 0.
        If cboTipoFormatacao.ListIndex = 1 Then
            locErro = -1
            For j = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                If Val(TabTabelaDBArquivo(j).inPosicaoInicial) > 0 Then
                    locErro = 0
                End If
                If Val(TabTabelaDBArquivo(j).inQtdadeBytes) > 0 Then
                    locErro = 0
                End If
                If Trim(TabTabelaDBArquivo(j).dsConteudoInformado) <> "" Then
                    locErro = 0
                End If
            Next j
            If locErro = -1 Then
                supSMsgBox("Falta relacionar a posição dos campos!", 48)
                TrocaTab(picPrincipal, 1)
                tgrTabelaDB.RowIndex = 1
                tgrTabelaDB.ColumnIndex = 3
                Exit Sub
            End If
        End If

        ' Separated mode (ListIndex 0) needs at least one row mapped to a column number above
        ' zero, and the field separator must differ from the date delimiter.
        If cboTipoFormatacao.ListIndex = 0 Then
            locErro = -1
            For j = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                If Val(TabTabelaDBArquivo(j).nrCampoIntegracao) > 0 Then
                    locErro = 0
                End If
            Next j
            If locErro = -1 Then
                supSMsgBox("Falta relacionar a posição dos campos!", 48)
                TrocaTab(picPrincipal, 1)
                tgrTabelaDB.RowIndex = 1
                tgrTabelaDB.ColumnIndex = 3
                Exit Sub
            End If
            If Trim(txtSeparadorCampo.Text) = Trim(txtinDelimitadorData.Text) Then
                supSMsgBox("Delimitador de campo deve ser diferente do Separador da Data!", 48)
                txtSeparadorCampo.Enabled = True
                supVoltaCampo(txtSeparadorCampo)
                Exit Sub
            End If
        End If

        ' Switches to the first tab so the path messages appear next to the path field.
        TrocaTab(picPrincipal, 0)

        ' The path is limited to 50 characters and must contain ".txt" somewhere, compared without
        ' case, so "DADOS.TXT" passes.
        If VB6Methods.Len6(txtNMArquivoIntegracao.Text) > 50 Then
            supSMsgBox("Caminho e nome do arquivo não pode ser maior que 50 posições.", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If InStr(1, txtNMArquivoIntegracao.Text, ".txt", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .TXT.", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        locNmDiretorio = ""
        locNmArquivo = ""
        ' Scans back from the end; InStr from position i looks forward, so the first hit is the
        ' last backslash. For "C:\dados\func.txt" the directory becomes "C:\dados\" and the name
        ' "func.txt"; with no backslash the whole text is the name.
        For i = VB6Methods.Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(i, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                locNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(i, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivoIntegracao.Text, VB6Methods.Len6(locNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next i

        If locNmArquivo = "" Then
            locNmArquivo = txtNMArquivoIntegracao.Text
        End If

        ' A file name that starts with a dot is rejected.
        If VB.Left(locNmArquivo, 1) = "." Or VB.Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        ' From here on errors do not stop the routine, so the later Err.Number tests are how a
        ' failed file open is seen. Dir6 returning "" means nothing matches the path.
        On Error Resume Next
        If VB6Methods.Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho e/ou arquivo informado é inválido.", 64)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        ' Any report file left open by a previous run is closed first and Err cleared, so a failed
        ' close is not mistaken for a failed open.
        On Error Resume Next
        VB6FileMethods.FileClose6(locNumeroArquivoErro)
        Err.Number = 0
        ' The report name keeps the path up to its first dot and appends "Err", so
        ' "C:\dados\func.txt" gives "C:\dados\func.Err"; a dot earlier in the path, as in a folder
        ' name, cuts there instead.
        locNomeArquivoErro = Mid(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", CompareMethod.Text)) & "Err"
        locNumeroArquivoErro = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(locNumeroArquivoErro, locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            supSMsgBox("Erro na abertura do arquivo de erros : " & locNomeArquivoErro & ".", 16)
            Err.Number = 0
            txtNMArquivoIntegracao.Enabled = True
            TrocaTab(picPrincipal, 0)
            Exit Sub
        End If

        ' -1 is the VB True value; the flag marks the report file as open until the end of the
        ' run.
        glbArqErrosAberto = -1
        ' Report header: company, table, reference date and time, then the column titles that the
        ' error lines below are padded to match.
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbNomeEmpresa & Space(15) & "  Erros na Importação da tabela: " & cboTabela.Text & "     " & glbDtRef & "   em " & Now)
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Arquivo de integracao: " & locNomeArquivo)
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Numero do Registro  Tabela/Campo----------                   Cod. Erro   Descricao do Erro")
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")

        ' locProcessoCancelado is cleared here and tested after each line of the main loop.
        locProcessoCancelado = 0
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' For employee imports the city, state and country lookup is cached in ArrayMunicipio,
        ' starting at index 1 because the array is first sized to 0. Each city name goes through
        ' ConverteCaracteresEspeciais by way of the shared locRegistro field and is read back from
        ' it, the same conversion each input line gets in the main loop.
        If locTabela = "Funcionario" Then
            glbSQL = "Select nmPais,Municipio.nmMunicipio,UnidadeFederacao.sgUf,Municipio.cdMunicipio, Municipio.cdPais from UnidadeFederacao, Municipio, Pais"
            glbSQL = glbSQL & " where UnidadeFederacao.cdPais = Pais.cdPais"
            glbSQL = glbSQL & " and Municipio.cdPais = Pais.cdPais"
            glbSQL = glbSQL & " and Municipio.cdUf = UnidadeFederacao.cdUf"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpMunicipio) Then
                Exit Sub
            End If
            VB6ArrayMethods.Redim6(ArrayMunicipio, 0, 0)
            While Not snpMunicipio.EOF
                VB6ArrayMethods.RedimPreserve6(ArrayMunicipio, 0, VB6ArrayMethods.UBound6(ArrayMunicipio, 1) + 1)
                pnlAviso.Caption = "Aguarde... Gerando Tabela Temporária " & VB6Methods.Format6(VB6ArrayMethods.UBound6(ArrayMunicipio, 1), "000000", 0, 0)
                ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo(1) = snpMunicipio("nmPais").Value
                locRegistro = snpMunicipio("nmMunicipio").Value
                ConverteCaracteresEspeciais()
                ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo(2) = locRegistro
                ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo(3) = snpMunicipio("sgUF").Value
                ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo(4) = snpMunicipio("cdMunicipio").Value
                ArrayMunicipio(VB6ArrayMethods.UBound6(ArrayMunicipio, 1)).campo(5) = snpMunicipio("cdPais").Value
                snpMunicipio.MoveNext()
            End While
            ' The lookup recordset is closed once cached, and the progress panel is hidden until
            ' the import itself starts.
            snpMunicipio.Close()
            pnlAviso.Caption = ""
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
        End If

        glbDynasetAberto = -1
        glbTotalRegistros = 0
        glbTotalErros = 0

        ' In fixed-width mode the grid's column-number column (2) is hidden.
        tgrTabelaDB.ColumnVisible(2) = If(cboTipoFormatacao.ListIndex = 1, False, True)

        ' For separated files the mapped rows are put in column-number order so one forward scan
        ' of each line can serve all fields. Compare-and-swap passes run at gaps from half the row
        ' count down to 1, and each swap moves arrIndice along with arrNrCampo. With 5 rows the
        ' gap-3 pass compares positions (1,4),(2,5), the gap-2 pass (1,3),(2,4),(3,5), and the
        ' gap-1 pass (1,2) through (4,5).
        locFimBloco = Nothing
        If Trim(txtSeparadorCampo.Text) <> "" Then
            locTotal = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            locIntervalo = Int((locTotal + 1) / 2)
            ReDim arrIndice(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))
            ReDim arrNrCampo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))
            For j = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                arrIndice(j) = j
                arrNrCampo(j) = CShort(TabTabelaDBArquivo(j).nrCampoIntegracao)
            Next j
            Do
                locQtdBlocos = (locTotal + 1) / locIntervalo
                locInicioBloco = 1
                For j = 1 To locQtdBlocos - 1
                    locFimBloco = locInicioBloco + locIntervalo - 1
                    ' The end of each block is clipped so that k + locIntervalo never goes past
                    ' locTotal.
                    If locFimBloco > locTotal - locIntervalo Then
                        locFimBloco = locTotal - locIntervalo
                    End If
                    For k = locInicioBloco To locFimBloco
                        If arrNrCampo(k) > arrNrCampo(k + locIntervalo) Then
                            locTroca = arrNrCampo(k)
                            arrNrCampo(k) = arrNrCampo(k + locIntervalo)
                            arrNrCampo(k + locIntervalo) = locTroca
                            locTroca = arrIndice(k)
                            arrIndice(k) = arrIndice(k + locIntervalo)
                            arrIndice(k + locIntervalo) = locTroca
                        End If
                    Next k
                    locInicioBloco = locInicioBloco + locIntervalo
                Next j
                locIntervalo = locIntervalo - 1
            Loop While locIntervalo > 0
        End If

        ' Opens the input file; with errors resumed, Err.Number is the only sign that the open
        ' failed.
        locNomeArquivo = txtNMArquivoIntegracao.Text
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo & ".", 16)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        glbArqIntegracaoAberto = -1

        ' Fixed-width files have no header, so the header option is forced off.
        If cboTipoFormatacao.ListIndex = 1 Then
            chkNmCamposPrimeiraLinha.Value = 0
        End If

        If cboTipoFormatacao.ListIndex = 1 Then
        ElseIf chkNmCamposPrimeiraLinha.Value <> 0 Then
            ' With a header, the first line names the columns. Each piece that ends in the
            ' separator becomes a TabArquivoIntegracao row, with its position as the column
            ' number, and the grid grows to match. A piece counts only when a separator follows
            ' it, so "Nome;Cpf;" gives two columns. glbQtdCampos is added to here, not reset.
            If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                ConverteCaracteresEspeciais()
                locInicioCab = 1
                i = 1
                ReDim TabArquivoIntegracao(0)
                Do While InStr(locInicioCab, locRegistro, Trim(txtSeparadorCampo.Text), CompareMethod.Binary) <> 0
                    ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                    locFimCab = InStr(locInicioCab, locRegistro, Trim(txtSeparadorCampo.Text), CompareMethod.Binary) - 1
                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, locInicioCab, locFimCab - locInicioCab + 1)
                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
                    tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                    tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                    locInicioCab = locFimCab + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                    i += 1
                    glbQtdCampos = glbQtdCampos + 1
                Loop
            End If
            ' Closing and reopening rewinds the file, so the main loop starts again from the first
            ' line; the header is skipped later by one extra read.
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
            locNomeArquivo = txtNMArquivoIntegracao.Text
            locNumeroArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo & ".", 16)
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Err.Number = 0
                supLimpaForm(MyBase.Form)
                Exit Sub
            End If
            ' Puts the grid cursor back on the first column row and redraws it.
            If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                tgrArquivoIntegracao.RowIndex = 1
                tgrArquivoIntegracao.Refresh(0)
            End If
        Else
            ' Without a header, the first data line only gives the column count, and the columns
            ' are named "Parte1", "Parte2" and so on; this line is not passed through
            ' ConverteCaracteresEspeciais.
            If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
                locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                locInicioCab = 1
                i = 1
                ReDim TabArquivoIntegracao(0)
                Do While InStr(locInicioCab, locRegistro, Trim(txtSeparadorCampo.Text), CompareMethod.Binary) <> 0
                    ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                    locFimCab = InStr(locInicioCab, locRegistro, Trim(txtSeparadorCampo.Text), CompareMethod.Binary) - 1
                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(i)
                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
                    tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                    tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                    locInicioCab = locFimCab + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                    i += 1
                    glbQtdCampos = glbQtdCampos + 1
                Loop
                If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If
            End If
            ' Reopened for the same rewind; because the header option is off, this first line is
            ' read again as data.
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
            locNomeArquivo = txtNMArquivoIntegracao.Text
            locNumeroArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo & ".", 16)
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Err.Number = 0
                supLimpaForm(MyBase.Form)
                Exit Sub
            End If
            glbArqIntegracaoAberto = -1
        End If

        ' Before a time-of-service import, IncluiCampoPessoaArray and SalvaArrayAnt run first. On
        ' a Yes answer (36 asks Yes/No with a question icon, 6 is Yes) both time-of-service tables
        ' are emptied, and a failed delete ends the run.
        If locTabela = "HistoricoTempoServico" Then
            IncluiCampoPessoaArray()
            SalvaArrayAnt()
            If supFMsgBox("Exclui Todos os Registros da Tabela Tempo de Servico Anterior? ", 36, 0) = 6 Then
                glbSQL = "Delete * from HistoricoTempoServico"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If
                glbSQL = "Delete * from HistoricoTempoServicoContr"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If

        ' A Yes answer empties CargoFuncao before any line is loaded; a failed delete ends the
        ' run.
        If locTabela = "CargoFuncao" Then
            If supFMsgBox("Exclui todos os registros da tabela CargoFuncao? ", 36, 0) = 6 Then
                glbSQL = "Delete * from CargoFuncao"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If

        ' A Yes answer empties Dependente before loading; a failed delete ends the run.
        If locTabela = "Dependente" Then
            If supFMsgBox("Exclui todos os registros da tabela Dependente? ", 36, 0) = 6 Then
                glbSQL = "Delete * from Dependente"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If

        ' locPassou2 records whether HistoricoFuncionario was emptied here, for either of the two
        ' history table choices; it starts False on each run.
        locPassou2 = False
        If locTabela = "HistoricoFuncionario" Or locTabela = "HistoricoAnotacoes" Then
            If supFMsgBox("Exclui todos os registros da tabela Historico Anotações? ", 36, 0) = 6 Then
                glbSQL = "Delete * from HistoricoFuncionario"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If
                locPassou2 = True
            End If
        End If

        ' The matricula, contract, sequence and line counters and the annotation control are
        ' zeroed before the first line is read.
        LocCdMatricula2 = 0
        LocsqContrato2 = 0
        locnrSequencia = 0
        LocNrSequencia2 = 0
        LocNrLinhas = 0
        locControleAnotacoes = 0

        ' The progress panel and cancel button are shown, and focus goes to the button so it can
        ' be pressed while the loop yields through DoEvents6.
        pnlAviso.Caption = "Aguarde... Importando "
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        supVoltaCampo(cmdCancelaProcesso)
        LocCancela = False

        ' The integrity rules for the target table are read once, keyed by characters 5 to 34 of
        ' the table combo text, with single quotes doubled for the SQL literal; the recordset is
        ' closed after the loop.
        glbSQL = "Select * from WsRelIntegridadeImporta"
        glbSQL = glbSQL & " where nmTabela = '" & Replace(Mid(cboTabela.Text, 5, 30), "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpIntegridade) Then
            Exit Sub
        End If

        ' A fresh employee updater is created for each run and receives every Funcionario row.
        glfImportacaoFuncionario = New clsAtualizacaoFuncionario()

        ' When the file has a header, its first line is read and dropped.
        If chkNmCamposPrimeiraLinha.Value = 1 Then
            locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
        End If

        ' Each pass reads one line, cuts it into fields and hands them on. DoEvents6 lets the
        ' cancel button set LocCancela, which is checked before the read, while
        ' locProcessoCancelado and glbRelatorioCancelado are checked after the line is handled.
        Do While Not VB6FileMethods.EOF6(locNumeroArquivo)
            VB6Methods.DoEvents6()
            If LocCancela Then
                Exit Do
            End If
            ' Every line read counts in glbTotalRegistros, blank ones included.
            glbTotalRegistros = glbTotalRegistros + 1
            locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
            ConverteCaracteresEspeciais()
            locConteudo = ""
            locNrParte = 0

            ' locInicio and locNrParte carry over from one j to the next, so the separator scan
            ' only moves forward along the line; this is why the rows must be in column order. A
            ' column number of 0, or one above the header count, gives "". A number equal to the
            ' last part read reuses the content of the previous ordered row. Example: for "A;B;C;"
            ' and column 2, the scan passes part 1 "A", takes "B" and leaves locInicio at 5.
            If Trim(txtSeparadorCampo.Text) <> "" Then
                locNrParte = 0
                locInicio = 1
                locContainer.DeleteAll()
                locContainer.Insert()
                For j = 1 To VB6ArrayMethods.UBound6(arrNrCampo, 1)
                    ' A fixed content typed in the grid overrides the file for that row, and in
                    ' this mode no container field is added for it.
                    If Trim(TabTabelaDBArquivo(j).dsConteudoInformado) <> "" Then
                        TabTabelaDBArquivo(j).dsConteudoCampo = TabTabelaDBArquivo(j).dsConteudoInformado
                    Else
                        If arrNrCampo(j) = 0 Or arrNrCampo(j) > VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) Then
                            locConteudo = ""
                        ElseIf arrNrCampo(j) = locNrParte Then
                            locConteudo = TabTabelaDBArquivo(arrIndice(j - 1)).dsConteudoCampo
                        Else
                            locConteudo = ""
                            Do While InStr(locInicio, locRegistro, Trim(txtSeparadorCampo.Text), CompareMethod.Binary) <> 0
                                locFim = InStr(locInicio, locRegistro, Trim(txtSeparadorCampo.Text), CompareMethod.Binary) - 1
                                locNrParte = locNrParte + 1
                                If locNrParte = arrNrCampo(j) Then
                                    locConteudo = Mid(locRegistro, locInicio, locFim - locInicio + 1)
                                    locInicio = locFim + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                                    Exit Do
                                End If
                                locInicio = locFim + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            Loop
                        End If
                        ' Each mapped field goes into the container three ways: the value under
                        ' the field name, its type under the name plus "Tipo", and the translated
                        ' name under that name plus "|".
                        TabTabelaDBArquivo(arrIndice(j)).dsConteudoCampo = locConteudo
                        locContainer.AddField(TabTabelaDBArquivo(arrIndice(j)).nmCampo, enuContainerDataType.cdtString)
                        locContainer.AddField(TabTabelaDBArquivo(arrIndice(j)).nmCampo & "Tipo", enuContainerDataType.cdtString)
                        locContainer.AddField(TabTabelaDBArquivo(arrIndice(j)).nmCampoTraduzido & "|", enuContainerDataType.cdtString)
                        locContainer.Fields(TabTabelaDBArquivo(arrIndice(j)).nmCampo).AsString = locConteudo
                        locContainer.Fields(TabTabelaDBArquivo(arrIndice(j)).nmCampo & "Tipo").AsString = CStr(TabTabelaDBArquivo(arrIndice(j)).tpCampo)
                        locContainer.Fields(TabTabelaDBArquivo(arrIndice(j)).nmCampoTraduzido & "|").AsString = TabTabelaDBArquivo(arrIndice(j)).nmCampoTraduzido
                    End If
                Next j
            Else
                ' In fixed-width mode, a row with start 0 gets a single space. Otherwise the line
                ' is padded with spaces up to start plus width minus 1, so Mid always returns the
                ' full width. Example: start 5 and width 3 on a 6-character line need 7
                ' characters, so one space is added. The padding stays in locRegistro for later
                ' rows and for the handler.
                locContainer.DeleteAll()
                locContainer.Insert()
                For j = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                    If Trim(TabTabelaDBArquivo(j).dsConteudoInformado) <> "" Then
                        TabTabelaDBArquivo(j).dsConteudoCampo = TabTabelaDBArquivo(j).dsConteudoInformado
                    ElseIf Val(TabTabelaDBArquivo(j).inPosicaoInicial) = 0 Then
                        TabTabelaDBArquivo(j).dsConteudoCampo = " "
                    Else
                        If VB6Methods.Len6(locRegistro) < CShort(TabTabelaDBArquivo(j).inPosicaoInicial) + CShort(TabTabelaDBArquivo(j).inQtdadeBytes) - 1 Then
                            locRegistro &= VB6Methods.String6(CShort(TabTabelaDBArquivo(j).inPosicaoInicial) + CShort(TabTabelaDBArquivo(j).inQtdadeBytes) - 1 - VB6Methods.Len6(locRegistro), " ")
                        End If
                        TabTabelaDBArquivo(j).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(j).inPosicaoInicial), CShort(TabTabelaDBArquivo(j).inQtdadeBytes))
                    End If
                    locContainer.AddField(TabTabelaDBArquivo(j).nmCampo, enuContainerDataType.cdtString)
                    locContainer.AddField(TabTabelaDBArquivo(j).nmCampo & "Tipo", enuContainerDataType.cdtString)
                    locContainer.AddField(TabTabelaDBArquivo(j).nmCampoTraduzido & "|", enuContainerDataType.cdtString)
                    locContainer.Fields(TabTabelaDBArquivo(j).nmCampo).AsString = TabTabelaDBArquivo(j).dsConteudoCampo
                    locContainer.Fields(TabTabelaDBArquivo(j).nmCampo & "Tipo").AsString = CStr(TabTabelaDBArquivo(j).tpCampo)
                    locContainer.Fields(TabTabelaDBArquivo(j).nmCampoTraduzido & "|").AsString = TabTabelaDBArquivo(j).nmCampoTraduzido
                Next j
            End If

            ' Blank lines are skipped. Other lines go to the handler for the target table, and any
            ' table not listed goes to AlimentaTabela.
            If Trim(locRegistro) = "" Then
            ElseIf locTabela = "Dependente" Then
                AlimentaTabelaDependente()
            ElseIf locTabela = "HistoricoTempoServico" Then
                AlimentaTabelaTempoServico()
            ElseIf locTabela = "HistoricoSalarial" Then
                AlimentaTabelaHistoricoSalarial()
            ElseIf locTabela = "MovimentoSuplementar" Then
                AlimentaTabelaMovimentoSuplementar()
            ElseIf locTabela = "HistoricoAnotacoes" Then
                AlimentaTabelaHistoricoAnotacoes()
            ElseIf locTabela = "HistoricoBancario" Then
                AlimentaTabelaHistoricoBancario()
            ElseIf locTabela = "Funcionario" Then
                ' The employee update returns its errors as one string of entries split by "|".
                ' Each entry holds a 4-character code, then a description ending at "#", and after
                ' that "#" a field name.
                glfImportacaoFuncionario.subAtualizaFuncionario(locContainer, locErrosFuncionario)
                If locErrosFuncionario <> "" Then
                    arrErros = VB6Methods.Split6(locErrosFuncionario, "|", -1, CompareMethod.Binary)
                    For locIndErro = 0 To VB6ArrayMethods.UBound6(arrErros, 1)
                        If Trim(arrErros(locIndErro)) <> "" Then
                            locdsErro = Mid(arrErros(locIndErro), 5)
                            locNrErro.Value = Mid(arrErros(locIndErro), 1, 4)
                            ' The record number is given thousand separators and right-aligned in
                            ' 14 characters by the "@" mask, matching the report's first column.
                            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                            glbItemSelect = "Funcionario" & Mid(arrErros(locIndErro), InStr(arrErros(locIndErro), "#", CompareMethod.Binary) + 1)
                            ' glbSQL serves here only as scratch text: "Funcionario" plus the
                            ' field, padded to 40 characters for the Tabela/Campo column.
                            glbSQL = glbItemSelect & Space(40 - VB6Methods.Len6(Mid(Trim(CStr(glbItemSelect)), 1, 40))) & " "
                            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(5) & glbSQL & Space(6) & VB6Methods.Format6(locNrErro.Value, "0000", 0, 0) & "  " & Mid(locdsErro, 1, InStr(locdsErro, "#", CompareMethod.Binary) - 1))
                        End If
                    Next locIndErro
                    ' glbTotalErros counts failing records, not single errors, so the Gravados
                    ' figure on the panel is lines read minus failing lines.
                    glbTotalErros = glbTotalErros + 1
                End If
            Else
                AlimentaTabela()
            End If

            VB6Methods.DoEvents6()
            pnlAviso.Caption = "Aguarde... Importando Registros Lidos=> " & CStr(glbTotalRegistros) & " Gravados=> " & CStr(glbTotalRegistros - glbTotalErros) & If(LoccdMatricula > 0, " - Matric: " & CStr(LoccdMatricula), "")
            If locProcessoCancelado <> 0 Then
                Exit Do
            End If
            If glbRelatorioCancelado Then
                Exit Do
            End If
        Loop

        ' The integrity recordset is closed once the loop ends, whether by end of file or by a
        ' cancel.
        snpIntegridade.Close()

        ' MovimentoTransporte gets one final step after all lines are read; the table name is
        ' compared without case.
        If UCase(locTabela) = "MOVIMENTOTRANSPORTE" Then
            inicializaCamposMovimentoTrans()
        End If

        ' The files are closed and their open flags cleared, after a cancel as well as after a
        ' full run.
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        VB6FileMethods.FileClose6(locNumeroArquivo)
        glbArqIntegracaoAberto = 0
        VB6FileMethods.FileClose6(locNumeroArquivoErro)
        glbArqErrosAberto = 0
        glbDynasetAberto = 0

        locMensagem = ""
        If locProcessoCancelado <> 0 Then
            locMensagem = "A importação para " & cboTabela.Text & " está cancelada! Os registro(s) processado(s) foram ignorado(s)."
        Else
            locMensagem = "A importação para " & cboTabela.Text & " está completa. " & vbCr & CStr(glbTotalRegistros) & " registro(s) processado(s)."
        End If

        ' With no errors the report file is deleted, and any error from Kill is ignored. Otherwise
        ' the message gives the file's name, and the file is opened in the report viewer after the
        ' form is cleared.
        If glbTotalErros = 0 Then
            locMensagem = locMensagem & vbCr & " Nenhum erro detectado."
            On Error Resume Next
            Kill(locNomeArquivoErro)
        Else
            locMensagem = locMensagem & vbCr & "Ocorreram " & CStr(glbTotalErros) & " erro(s)." & vbCr & "Os erros estão descritos no arquivo " & locNomeArquivoErro
        End If

        supSMsgBox(locMensagem, 64)
        supLimpaForm(MyBase.Form)

        If glbTotalErros > 0 Then
            glbNomeArquivoDisco = locNomeArquivoErro
            supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
            VB6Methods.DoEvents6()
            Exit Sub
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(MyBase.Form)
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If
		
	End Sub

End Class
