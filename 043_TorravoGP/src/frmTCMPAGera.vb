' Builds a '#'-delimited text file with one header line and one line per employee contract for the
' competence month. Each line carries the contract's lotação at a chosen organogram level, the
' municipality and UF, and gross, ceiling and ceiling-deduction amounts summed from a filtered
' copy of FichaFinanceira. Form_Load presets the selection criteria in dadosSelecaoFuncionario and
' restores the saved level from an INI file. The user then sets the level, the output file and the
' selection, and the Gera or Grava button calls GeraArquivo. GeraArquivo fills temporary tables,
' runs one large query, writes the file and prints a critique report of incomplete contracts. The
' handlers share the path fields, locCancela and snpProcesso, and Form_Unload saves the level back
' to the INI.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Text.RegularExpressions

Friend Class frmTCMPAGera
    Inherits Torravo.GP.frmBase
    ''' <summary>
    ''' Selection criteria handed to frmSeleciona and later read by GeraArquivo: the dtDe/dtAte
    ''' period, the four inSituacaoFuncional flags, cdOrganograma and the cedência/função filters.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona
    ''' <summary>
    ''' Single recordset variable reused by GeraArquivo for every statement it runs, including
    ''' CREATE INDEX, DELETE and DROP, so it holds whatever the last call left in it; Grava and
    ''' Form_Unload close it.
    ''' </summary>
    Dim snpProcesso As DAORecordset

    ''' <summary>
    ''' Either "Funcionario" or a generated "Work" table name; any other value makes GeraArquivo
    ''' rewrite its main query through subTabWorkFuncionarioSubstituicao and drop that table at the
    ''' end.
    ''' </summary>
    Dim locTabelaWork As String
    ''' <summary>
    ''' Output line under construction; TiraEnter edits this field in place before it is printed.
    ''' </summary>
    Dim locRegistro As String
    ''' <summary>
    ''' Directory part of the chosen path, ending in "\" when parsed from txtNMArquivo; set to a
    ''' single space before each parse, so a text with no backslash leaves " ".
    ''' </summary>
    Dim LocNmDiretorio As String
    ''' <summary>
    ''' Bare file name after parsing, but AbreArquivo overwrites it with the full output path, which
    ''' Grava's Cancelado branch deletes.
    ''' </summary>
    Dim locNmArquivo As String
    Dim LocMascara As String
    ''' <summary>
    ''' File name with extension, defaulted to "Dados.txt" in several handlers; GeraArquivo compares
    ''' its length with 12 to decide on the external rename step.
    ''' </summary>
    Dim LocTxtNomeArq As String
    ''' <summary>
    ''' LocInTransfer, LocDtInicio and LocDtFim serve only the per-employee transfer check inside
    ''' GeraArquivo, which reloads them from dadosSelecaoFuncionario for each contract.
    ''' </summary>
    Dim LocInTransfer As String
    Dim LocDtInicio As String
    Dim LocDtFim As String

    Dim locDrive As String
    Dim LocTemErro As Short
    Dim locContador As Short
    ''' <summary>
    ''' Cancel flag: -1 after the user confirms cancelling, 0 otherwise; GeraArquivo polls it once
    ''' per record and Grava reads it after GeraArquivo returns.
    ''' </summary>
    Dim locCancela As Short
    ''' <summary>
    ''' Running count of records read by the main loop, shown in the progress caption as "n de
    ''' RecordCount".
    ''' </summary>
    Dim LocTotalReg As Double
    Dim locSelecionou As Short
    ''' <summary>
    ''' Class-level loop index shared by the path-parsing loops in sbbButtonBar_Grava and
    ''' txtNMArquivo_Leave.
    ''' </summary>
    Dim x As Short
    ''' <summary>
    ''' Handle returned by AbreArquivo; -1 signals that the file could not be created.
    ''' </summary>
    Dim locNroArquivo As Short
    Dim locRetorno As Short
    Dim locprivez As Short
    ''' <summary>
    ''' Untyped, so it holds either the "01/mm/yyyy" string built from the competence field or the
    ''' date assigned in ValidaTela.
    ''' </summary>
    Dim locDtCompetencia
    ''' <summary>
    ''' False while a file is being generated; Form_Unload sets Cancel while it is False so the form
    ''' cannot close mid-run.
    ''' </summary>
    Dim glfPodeFecharForm As Boolean
    Dim LocSeqFuncionario As Double
    ''' <summary>
    ''' Level code persisted to the INI at unload; mskcdNivel_Leave resets it to "0" and only sets
    ''' the typed code once it passes validation.
    ''' </summary>
    Dim GlfnrNivel As String
    ''' <summary>
    ''' Raw municipality code stored by LeituracdMunicipio as a side effect of building its
    ''' formatted code.
    ''' </summary>
    Dim glfCdMunicipio As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Formats PVal with four decimals, then keeps the text up to the comma plus PCasas characters.
    ''' For 1234.5 and PCasas 2, "1234,5000" has its comma at 5, so Mid takes 7 characters:
    ''' "1234,50". Digits past the fourth decimal are rounded by Format6, and the rest are cut, not
    ''' rounded. The result depends on "," being the decimal separator in the formatted text.
    ''' </summary>
    Public Function funFormataDecimal(PVal, PCasas)
        funFormataDecimal = Mid(Format6(PVal, "###0.0000"), 1, InStr(Format6(PVal, "###0.0000"), ",") + PCasas)
    End Function

    ''' <summary>
    ''' Writes one key to GPTCMPA.INI through the Windows profile API; because the name has no path,
    ''' Windows resolves it in its own directory, and the API's nonzero/zero result is returned as a
    ''' Short.
    ''' </summary>
    Private Function gravaIni(ByRef section As String, ByRef key As String, ByRef palavra As String)
        gravaIni = CShort(WritePrivateProfileString(section, key, palavra, "GPTCMPA.INI"))
    End Function

    ''' <summary>
    ''' Deletes the INI before writing so only the NIVEL option survives; On Error Resume Next makes
    ''' a missing file or failed delete harmless.
    ''' </summary>
    Private Sub GravaOpcoes()
        On Error Resume Next
        Kill("\windows\GPTCMPA.INI")

        Dim x As Short
        x = gravaIni("OPCOES", "NIVEL", GlfnrNivel)

    End Sub

    ''' <summary>
    ''' Returns "nmMunicipio@sgUF" for the company's branch, and GeraArquivo splits it at the "@".
    ''' When the branch has no street code (cdLogradouro = 0), the address is read from the
    ''' free-text EnderecoFilial with constant street columns. Otherwise it is read through
    ''' PosicaoLogradouro, using the branch's country, UF, municipality, street and segment keys. If
    ''' the first query cannot be opened, glbRelatorioCancelado is set and the function returns
    ''' nothing.
    ''' </summary>
    Function funLeituraEnderecoEmpresa() As String
        Dim SNPEmpresa As DAORecordset
        Dim SNPCidade As DAORecordset

        glbSQL = "SELECT Filial.* FROM Filial, Empresa"
        glbSQL = glbSQL & " WHERE Filial.cdFilial = Empresa.cdFilial"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, SNPEmpresa) Then
            glbRelatorioCancelado = True
            Exit Function
        End If

        If Not SNPEmpresa.EOF Then
            ' A zero street code selects the free-text address query; any other code selects the
            ' structured query keyed by PosicaoLogradouro.
            If SNPEmpresa("cdLogradouro").Value = 0 Then
                glbSQL = "SELECT Empresa.nmEmpresa, Empresa.NaEmpresa, Empresa.dtFolha, Empresa.nrInscricao as EmpresanrInscricao, Filial.*, Pais.*, EnderecoFilial.*, EnderecoFilial.CdCep as CdCep, EnderecoFilial.dsEndereco as nmLogradouro, EnderecoFilial.dsEndereco as naLogradouro,"
                glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
                glbSQL = glbSQL & " Bairro.nmBairro, "
                ' Constant columns keep this branch's result shaped like the structured query, so
                ' callers find the same field names either way.
                glbSQL = glbSQL & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro"
                glbSQL = glbSQL & " FROM Empresa, Filial, EnderecoFilial, Pais, UnidadeFederacao, Municipio, Bairro"
                glbSQL = glbSQL & " WHERE Filial.cdFilial = " & SNPEmpresa("cdFilial").Value
                glbSQL = glbSQL & " and Filial.cdFilial = EnderecoFilial.cdFilial"
                glbSQL = glbSQL & " and Filial.cdPais = Pais.cdPais"
                glbSQL = glbSQL & " and (UnidadeFederacao.cdUF = Filial.cdUF"
                glbSQL = glbSQL & " and  UnidadeFederacao.cdPais = Filial.cdPais)"
                glbSQL = glbSQL & " and (Municipio.cdMunicipio = Filial.cdMunicipio"
                glbSQL = glbSQL & " and  Municipio.cdUF = Filial.cdUF"
                glbSQL = glbSQL & " and  Municipio.cdPais = Filial.cdPais)"
                glbSQL = glbSQL & " and (Bairro.cdPais = Filial.cdPais"
                glbSQL = glbSQL & " and  Bairro.cdUF = Filial.cdUF"
                glbSQL = glbSQL & " and  Bairro.cdMunicipio = Filial.cdMunicipio"
                glbSQL = glbSQL & " and  Bairro.cdBairro = EnderecoFilial.cdBairro)"
            Else
                glbSQL = "SELECT Filial.*, Pais.*, TipoLogradouro.*, Empresa.dtFolha, Empresa.nrInscricao as EmpresanrInscricao, Empresa.nmEmpresa, Empresa.NaEmpresa,"
                glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
                glbSQL = glbSQL & " Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro,"
                glbSQL = glbSQL & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
                glbSQL = glbSQL & " Bairro.cdBairro, Bairro.nmBairro "
                glbSQL = glbSQL & " FROM Empresa, Filial, Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
                glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = " & SNPEmpresa("cdPais").Value
                glbSQL = glbSQL & " and   PosicaoLogradouro.cdUF = " & SNPEmpresa("cdUF").Value
                glbSQL = glbSQL & " and   PosicaoLogradouro.cdMunicipio = " & SNPEmpresa("cdMunicipio").Value
                glbSQL = glbSQL & " and   PosicaoLogradouro.cdLogradouro = " & SNPEmpresa("cdLogradouro").Value
                glbSQL = glbSQL & " and   PosicaoLogradouro.nrSegmento = " & SNPEmpresa("nrSegmento").Value
                glbSQL = glbSQL & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
                glbSQL = glbSQL & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
                glbSQL = glbSQL & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
                glbSQL = glbSQL & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                glbSQL = glbSQL & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
                glbSQL = glbSQL & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
                glbSQL = glbSQL & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                glbSQL = glbSQL & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
                glbSQL = glbSQL & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
                glbSQL = glbSQL & " and   Logradouro.cdLogradouro = " & SNPEmpresa("cdLogradouro").Value & ")"
                glbSQL = glbSQL & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
                glbSQL = glbSQL & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
                glbSQL = glbSQL & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
                glbSQL = glbSQL & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                glbSQL = glbSQL & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
            End If

            SNPEmpresa.Close()
        End If

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, SNPCidade) Then
        End If

        If Not SNPCidade.EOF Then
            ' The "@" join is the contract with GeraArquivo, which reads the two halves back as
            ' the Município and UF columns.
            funLeituraEnderecoEmpresa = SNPCidade("nmMunicipio").Value & "@" & SNPCidade("sgUF").Value
        End If

        SNPCidade.Close()

    End Function

    ''' <summary>
    ''' Reads one key from GPTCMPA.INI into a 255-character null-filled buffer; the API returns the
    ''' number of characters copied, so a missing key (default "") gives 0 and an empty result.
    ''' </summary>
    Private Function LerIni(ByRef section As String, ByRef key As String)
        ' Initialize the buffer.
        Dim Buffer As String
        Dim sizeOfString As Short

        Buffer = String6(255, vbNullChar)

        sizeOfString = GetPrivateProfileString(section, key, "", Buffer, Len6(Buffer), "GPTCMPA.INI")

        If sizeOfString = 0 Then
            LerIni = ""
        Else
            LerIni = Microsoft.VisualBasic.Left(Buffer, sizeOfString)
        End If

    End Function

    ''' <summary>
    ''' Restores the saved level and looks up its description; with no saved value Val("") is 0, and
    ''' errors from the lookup are ignored by On Error Resume Next.
    ''' </summary>
    Private Sub LeOpcoes()
        On Error Resume Next
        mskCdNivel.Text = LerIni("OPCOES", "NIVEL")
        lblDsNivel.Caption = ProcuraNivel(CStr(glbcdOrganogramaPrincipal), CStr(Val(mskCdNivel.Text)))
    End Sub


    ''' <summary>
    ''' Builds the full output path from LocNmDiretorio and LocTxtNomeArq, defaulting them to
    ''' "Dados.txt" and the current directory, and deletes any existing file before opening a new
    ''' one for output. It returns the FreeFile6 handle, or -1 with a message when Err is set after
    ''' the open.
    ''' </summary>
    Private Function AbreArquivo(ByVal Parquivo) As Short
        Dim nroarquivo As Short
        Dim I As Short

        AbreArquivo = -1
        On Error Resume Next
        nroarquivo = FreeFile6()

        If LocTxtNomeArq = "" Then
            LocTxtNomeArq = "Dados.txt"
        End If

        If LocNmDiretorio = "" Then
            LocNmDiretorio = CurDir()
        End If

        If Microsoft.VisualBasic.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Microsoft.VisualBasic.Trim(LocTxtNomeArq)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Microsoft.VisualBasic.Trim(LocTxtNomeArq)
        End If


        ' The ".txt" test runs on the combined path, but the suffix is added to LocTxtNomeArq, so
        ' the path is rebuilt just below to include it.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            LocTxtNomeArq += ".txt"
        End If

        If Microsoft.VisualBasic.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Microsoft.VisualBasic.Trim(LocTxtNomeArq)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Microsoft.VisualBasic.Trim(LocTxtNomeArq)
        End If

        LocNmDiretorio = " "
        locNmArquivo = " "

        For I = Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Microsoft.VisualBasic.Mid(txtNMArquivo.Text, 1, InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Microsoft.VisualBasic.Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))

                Exit For
            End If
        Next

        ' From here on locNmArquivo is the full path, which is what the Kill below and the
        ' Cancelado cleanup in Grava act on.
        locNmArquivo = txtNMArquivo.Text

        If Dir6(locNmArquivo) <> "" Then
            Kill(locNmArquivo)
        End If

        FileOpen6(nroarquivo, locNmArquivo, OpenMode.Output)

        If Err().Number <> 0 Then
            supSMsgBox("Erro na criação do arquivo " & locNmArquivo & "!", vbExclamation)
            AbreArquivo = -1
            Exit Function
        End If

        AbreArquivo = nroarquivo

    End Function

    ''' <summary>
    ''' Fills the global lookup parameters (title, table, columns, return field, SQL restricted to
    ''' the main organogram) read by supConsultaTabela, which returns the picked code in
    ''' glbItemSelect. Platform 1 passes the database name; any other platform passes the ODBC
    ''' connect string instead.
    ''' </summary>
    Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Nível"
            glbNomeTabela = "Nivel"
            glbCampo = "[cdNivel]@[dsNivel]"
            glbNomeColunas = "[Código][Descrição]"
            glbRetorno = "cdNivel"

            glbSQL = "Select * from Nivel where cdOrganograma = " & glbcdOrganogramaPrincipal

            glbSQL = glbSQL & " ORDER BY dsNivel"

            If glbPlataforma = 1 Then

                glbConnect = ""

                'Se for versao desktop
                glbNomeDatabase = glbDataBaseEmpresa.Name

            Else

                glbNomeDatabase = ""

                'Se for versao servidor
                glbConnect = glbDatabaseEmpresaODBC.Connect

            End If

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen, so the field keeps its text and the
            ' pointer is reset before leaving.
            If glbItemSelect <> "" Then
                mskCdNivel.Text = glbItemSelect
                lblDsNivel.Caption = ProcuraNivel(CStr(glbcdOrganogramaPrincipal), mskCdNivel.Text)
                supVoltaCampo(mskCdNivel)
            Else
                supVoltaCampo(mskCdNivel)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdNivel.Text = "" Then
                supVoltaCampo(mskCdNivel)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the typed level on leaving the field. Blank is turned into "0" and rejected, and a
    ''' code for which ProcuraNivel returns no description is rejected too. GlfnrNivel is cleared
    ''' first, so a rejected code is never saved at unload.
    ''' </summary>
    Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave

        Try

            GlfnrNivel = "0"

            If Not supValidaCampo(mskCdNivel) Then
                Exit Sub
            End If
            If mskCdNivel.Text = "" Then
                mskCdNivel.Text = "0"
            End If
            If Val(mskCdNivel.Text) = 0 Then
                supSMsgBox("Informe o nível", vbExclamation)
                supVoltaCampo(mskCdNivel)
                Exit Sub
            End If

            lblDsNivel.Caption = ProcuraNivel(CStr(glbcdOrganogramaPrincipal), mskCdNivel.Text)
            If lblDsNivel.Caption = "" Then
                supSMsgBox("nível não cadastrado", vbExclamation)
                supVoltaCampo(mskCdNivel)
                Exit Sub
            End If
            GlfnrNivel = mskCdNivel.Text

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the file dialog through Seleciona_Arquivo and rebuilds txtNMArquivo from the chosen
    ''' path with a ".txt" suffix; cancelling clears both the field and LocTxtNomeArq.
    ''' </summary>
    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick

        Dim i As Short

        Dim nSize As Integer
        Dim wFlags As Integer
        Dim ds As String
        Dim NomeArq As String
        Dim DlgTitle As String
        Dim Action As Short
        Dim Pasta As String

        Try

            DoEvents6()

            nSize = 2048
            ds = "txt"
            LocTxtNomeArq = "Dados"
            ' "Dados" is under 8 characters, so the suggested name is "Dados.txt".
            NomeArq = Mid(LocTxtNomeArq, 1, 8) & ".txt"
            DlgTitle = "Nome do Arquivo para Integração "
            wFlags = 1
            Pasta = "Arq. p/Integração (*.TXT)"
            Action = 1

            locDrive = Microsoft.VisualBasic.Left(CurDir(), 2)
            LocNmDiretorio = CurDir()

            ' Arguments are positional: nSize fills the pFlags slot and wFlags the pFilterIndex
            ' slot of Seleciona_Arquivo.
            If Not Seleciona_Arquivo(nSize, ds, NomeArq, DlgTitle, wFlags, Pasta, Action) Then

                txtNMArquivo.Text = ""
                LocTxtNomeArq = ""

            Else

                txtNMArquivo.Text = cmd.FileName
                LocNmDiretorio = " "
                locNmArquivo = " "
                ' Same last-backslash scan as in AbreArquivo, splitting the dialog's path into
                ' directory and file name.
                For i = Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(i, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        LocNmDiretorio = Microsoft.VisualBasic.Mid(txtNMArquivo.Text, 1, InStr(i, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Microsoft.VisualBasic.Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next

                LocTxtNomeArq = locNmArquivo

                If LocNmDiretorio = "" Then
                    LocNmDiretorio = CurDir()
                End If

                If InStr(1, LocTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                    LocTxtNomeArq += ".txt"
                End If

                If Microsoft.VisualBasic.Right(LocNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = LocNmDiretorio & Microsoft.VisualBasic.Trim(LocTxtNomeArq)
                Else
                    txtNMArquivo.Text = LocNmDiretorio & "\" & Microsoft.VisualBasic.Trim(LocTxtNomeArq)
                End If

            End If

            supVoltaCampo(txtNMArquivo)
            ' TAB moves focus off the field, so txtNMArquivo_Leave runs its checks and enables the
            ' Gera button.
            SendKeys("{TAB}", False)

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Routes the bar's custom buttons; "Gera" runs the same handler as the bar's own Grava event.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case (parEvento)
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    sbbButtonBar_Grava()
            End Select

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Only records the choice; generation stops when GeraArquivo next checks locCancela, which its
    ''' DoEvents6 call per record makes possible while the loop runs.
    ''' </summary>
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click

        Try

            If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                locCancela = -1
            Else
                locCancela = 0
            End If

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the pointer over the cancel button, so it does not show the hourglass while a run is
    ''' in progress.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Checks the competence date, the level and the file name, then parses the name and requires
    ''' at least 5 characters, such as "a.txt". It locks the screen, shows the cancel button and
    ''' runs GeraArquivo. Success and the Cancelado path both unlock the screen and clear the form,
    ''' and Cancelado also deletes the output file.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If Not ValidaTela() Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskCdNivel) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNMArquivo) Then
            Exit Sub
        End If

        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            txtNMArquivo.Text += ".txt"
        End If

        LocNmDiretorio = " "
        locNmArquivo = " "

        For x = Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Microsoft.VisualBasic.Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Microsoft.VisualBasic.Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next

        If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
            locNmArquivo += ".txt"
        End If

        ' After ".txt" is ensured, a name under 5 characters means only an extension (or the " "
        ' placeholder plus ".txt") was given.
        If Len6(locNmArquivo) < 5 Then
            supSMsgBox("Nome de arquivo não informado.", vbExclamation)
            supVoltaCampo(txtNMArquivo)
            Exit Sub

        End If

        sbbButtonBar.Enabled = False
        ' Blocks Form_Unload until one of the two exits below sets it back to True.
        glfPodeFecharForm = False

        Frame3D2.Enabled = False
        pnlAviso.Caption = "Aguarde... Gerando Arquivo "
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        supVoltaCampo(cmdCancelaProcesso)
        locCancela = 0

        pnlAviso.Caption = "Aguarde... Gerando Movimentação Pessoal."

        If Not GeraArquivo() Then
            ' locCancela is -1 or 0, so Not locCancela is true only when the user did not cancel;
            ' a user cancel skips the error message.
            If Not locCancela Then
                supSMsgBox("Ocorreu erro na geração." & Chr(13) & "Processo cancelado!", vbExclamation)
                GoTo Cancelado
            End If

        End If

        ' GeraArquivo still returns True after a cancel because its loop just exits, so this check
        ' routes a cancelled run to Cancelado and its partial file is deleted.
        If locCancela Then
            GoTo Cancelado
        End If

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        If locSelecionou Then
            snpProcesso.Close()
        End If

        supSMsgBox("Processo de geração concluído.", vbInformation)

        glfPodeFecharForm = True
        sbbButtonBar.Enabled = True
        Frame3D2.Enabled = True

        supLimpaForm(Me)

        ' supLimpaForm clears the competence field, so it is refilled from the selection's start
        ' date.
        mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")

        Exit Sub

Cancelado:
        If locSelecionou Then
            snpProcesso.Close()
        End If
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        glfPodeFecharForm = True
        sbbButtonBar.Enabled = True
        Frame3D2.Enabled = True

        On Error Resume Next
        ' Removes the partial output at locNmArquivo; errors, such as the file not existing, are
        ' ignored.
        Kill(locNmArquivo)

        supLimpaForm(Me)

        mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")

    End Sub

    ''' <summary>
    ''' Resets the form and makes the company folder the current directory, e.g. glbPathDatabase
    ''' "C:\GP" with company 12 gives "C:\GP\0012". AbreArquivo and the file dialog later fall back
    ''' to that directory. The competence is disabled here because only the selection screen sets
    ''' it.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try


            LimpaFormNovo((Me))

            mskdtCompetencia.Text = Format6(glbDtRef, "mm/yyyy")

            mskdtCompetencia.Enabled = False

            LocTotalReg = 0

            LocTxtNomeArq = ""

            ChDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000"))
            LocNmDiretorio = CurDir()

            locDrive = Microsoft.VisualBasic.Left(CurDir(), 2)

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Presets the selection screen and opens it; where a flag is set twice, the later value wins,
    ''' so inMostraDataDeAte and inIncluiDemitidos both end as "N".
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try


            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = ""
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = False
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                ' Only an invalid or empty dtDe is defaulted, to day 1 of glbDtRef's month, so a
                ' period chosen earlier survives reopening the screen.
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
            End If

            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                ' One month after glbDtRef minus one day: this is the last day of the month when
                ' glbDtRef falls on the 1st; for a later day it is the day before the same day
                ' next month.
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
            End If

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The competence shown and locDtCompetencia are refreshed from dtDe once the selection
            ' screen returns.
            mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the "mm/yyyy" competence and returns True (-1) or False (0). A value must form a
    ''' real date with "01/" prefixed, have a month of at most 12 and a year no later than the
    ''' current one. Focus goes to the Seleciona button because the competence field itself is
    ''' disabled.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = True

        If Not IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            supSMsgBox("Data referência inválida!", vbExclamation)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            supSMsgBox("Data referência fora do limite!", vbExclamation)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Microsoft.VisualBasic.Year(Now) Then
            supSMsgBox("Ano referência maior que ano corrente!", vbExclamation)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Applies the same selection defaults as cmdSeleciona_Click, derives the competence from dtDe
    ''' and restores the saved level from the INI.
    ''' </summary>
    Private Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ajustaPropriedadesPadrao(Me)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = False
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
            End If

            locDtCompetencia = glbDtRef

            mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText

            LocTxtNomeArq = ""
            glfPodeFecharForm = True

            LeOpcoes()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the branch's UF code as two digits followed by its municipality code minus the last
    ''' digit as four digits. For cdUF 15 and cdMunicipio 501, "50" is padded to "0050", giving
    ''' "150050". It also stores the raw code in glfCdMunicipio. It returns "" when the query fails
    ''' or no row matches.
    ''' </summary>
    Public Function LeituracdMunicipio() As String

        LeituracdMunicipio = ""
        Dim lfcdMunicipio As String
        glbSQL = " SELECT FILIAL.CdMunicipio, FILIAL.cdUF FROM FILIAL "
        glbSQL = glbSQL & " INNER JOIN EMPRESA ON EMPRESA.CdFilial = FILIAL.CdFilial "
        glbSQL = glbSQL & " WHERE EMPRESA.cdEmpresa = " & glbCdEmpresa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then

            lfcdMunicipio = (Format6(Mid(glbSnapShot("cdUF").Value, 1, Len6(glbSnapShot("cdUF").Value)), "00") +
            Format6(Mid(glbSnapShot("cdMunicipio").Value, 1, Len6(glbSnapShot("cdMunicipio").Value) - 1), "0000"))

            glfCdMunicipio = CInt(glbSnapShot("cdMunicipio").Value)

            LeituracdMunicipio = lfcdMunicipio

        End If

        glbSnapShot.Close()

    End Function


    Private Sub Form_Paint()

        Try


            ' locprivez is -1 after the first paint.
            If Not locprivez Then
                locprivez = -1
            End If

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Refuses to close during generation; otherwise it saves the level to the INI and closes
    ''' snpProcesso if it was ever set.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If Not glfPodeFecharForm Then
            Cancel = True
            Exit Sub
        End If

        GravaOpcoes()

        snpProcesso?.Close()

    End Sub

    ''' <summary>
    ''' Returns True once the file is written and the temporary tables are dropped, and False when a
    ''' database step or the file open fails. It first copies the competence's FichaFinanceira rows
    ''' for the listed verbas into a WorkFicha table. It then removes superseded rows from that copy
    ''' and runs one query per contract with the summed amounts and lotação. Each accepted contract
    ''' becomes one line, and problems are collected in erro and printed as a critique report.
    ''' </summary>
    Private Function GeraArquivo() As Short

        Dim TamNivel As Short
        Dim J As Integer

        Dim LfDsEndereco As String
        Dim lfcdMunicipio As String
        Dim lfRegistro As String

        ' glbItemSelect receives the "name@UF" string before the two supRetiraRetorno calls, whose
        ' results fill the Município and UF columns below.
        glbItemSelect = funLeituraEnderecoEmpresa()
        LfDsEndereco = supRetiraRetorno()
        lfcdMunicipio = supRetiraRetorno()

        glbParametro = BuscaDescricao("Organograma", CStr(glbcdOrganogramaPrincipal), "cdOrganograma", "dsMascara", "")
        ' The organogram mask's dots become "@" separators, and the loop sums the first N segment
        ' lengths, N being the level. With mask "99.999.99" and level 2, TamNivel = 2 + 3 = 5, so
        ' lotações are matched on their first 5 characters.
        glbItemSelect = Replace(glbParametro, ".", "@")

        TamNivel = 0
        Do
            J += 1
            glbParametro1 = supRetiraRetorno()
            TamNivel += Len6(glbParametro1)
        Loop While J <> mskCdNivel.Text

        pnlAviso.Caption = "Aguarde... Gerando Movimentação."

        GeraArquivo = False

        If LocTxtNomeArq = "" Then
            LocTxtNomeArq = "Dados.txt"
        End If

        locNroArquivo = AbreArquivo(LocTxtNomeArq)
        If locNroArquivo = -1 Then
            Exit Function
        End If

        LocTotalReg = 0
        LocSeqFuncionario = 0

        locTabelaWork = "Funcionario"

        ' A dtAte month different from the reference month, or an active cedência or função
        ' filter, makes the employee data come from a work table built for that period.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6, "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Timer6 gives the copy a distinct "WorkFicha" name per run; the table is dropped near the
        ' end of the function.
        Dim FichaFinanceira As String = "WorkFicha" & Format6(Timer6, "000000")

        glbSQL = "Select * into " & FichaFinanceira
        glbSQL = glbSQL & " from FichaFinanceira FF"
        glbSQL = glbSQL & " Inner Join TCMPA_VERBAS ON (TCMPA_VERBAS.Cd_Verba = FF.cdVerba)"
        ' Competence is always day 1 of dtAte's month, written as an #mm/dd/yyyy# literal, so a
        ' dtAte in March gives #03/01/yyyy#; tpCalculo is limited to 1, 9 and 10.
        glbSQL = glbSQL & " where FF.dtCompetencia =#" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and FF.tpCalculo in(1,9,10)"
        glbSQL = glbSQL & " and FF.sqHabilitacao >= 1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdatable, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        ' The two indexes match the join columns of the per-contract subqueries below.
        glbSQL = " CREATE INDEX CHMATRICULA1"
        glbSQL = glbSQL & " ON dbo." & FichaFinanceira & " (cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdatable, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        glbSQL = " CREATE INDEX CHCompet"
        glbSQL = glbSQL & " ON dbo." & FichaFinanceira & " (dtCompetencia, tpCalculo, sqHabilitacao, cdMatricula, sqContrato, cdVerba, inRetificacao)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdatable, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        ' Lists the competences whose tpCalculo 10 payments fall in dtAte's month and year; for
        ' each, the DELETE below removes "C" retification rows of tpCalculo 9 from contracts that
        ' have a tpCalculo 10 entry at that competence.
        glbSQL = "Select distinct DtCompetencia from DATAPAGAMENTO"
        glbSQL = glbSQL & " where month(dtPagamento) = " & Month(CDate(dadosSelecaoFuncionario.dtAte))
        glbSQL = glbSQL & " and year(dtPagamento) = " & Year(CDate(dadosSelecaoFuncionario.dtAte))
        glbSQL = glbSQL & " and tpCalculo = 10"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        While Not snpProcesso.EOF
            glbSQL = "Delete * from " & FichaFinanceira
            glbSQL = glbSQL & " where tpCalculo = 9"
            glbSQL = glbSQL & " and inRetificacao = 'C'"
            glbSQL = glbSQL & " and exists(Select cdMatricula from FichaFinanceira FF"
            glbSQL = glbSQL & " where FF.cdMatricula = " & FichaFinanceira & ".cdMatricula"
            glbSQL = glbSQL & " and FF.sqContrato = " & FichaFinanceira & ".sqContrato"
            glbSQL = glbSQL & " and FF.dtCompetencia = #" & Format6(snpProcesso("DtCompetencia").Value, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and FF.tpCalculo = 10)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdatable, glbPlataforma, snpProcesso) Then
                Exit Function
            End If
            snpProcesso.MoveNext()
        End While

        snpProcesso.Close()

        ' Drops tpCalculo 9 rows whenever FichaFinanceira has a tpCalculo 1 row for the same
        ' contract, competence and verba, so each verba is counted once.
        glbSQL = "Delete * from " & FichaFinanceira
        glbSQL = glbSQL & " where tpCalculo = 9"
        glbSQL = glbSQL & " and exists(Select cdMatricula from FichaFinanceira FF"
        glbSQL = glbSQL & " where FF.cdMatricula = " & FichaFinanceira & ".cdMatricula"
        glbSQL = glbSQL & " and FF.sqContrato = " & FichaFinanceira & ".sqContrato"
        glbSQL = glbSQL & " and FF.dtCompetencia = " & FichaFinanceira & ".dtCompetencia"
        glbSQL = glbSQL & " and FF.cdVerba = " & FichaFinanceira & ".cdVerba"
        glbSQL = glbSQL & " and FF.tpCalculo = 1)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdatable, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        ' One row per employee contract, with personal data, cargo nature and situation category
        ' from left joins (null when not mapped). The lotação name is the one at the chosen level
        ' whose code matches the first TamNivel characters.
        glbSQL = "SELECT "
        glbSQL = glbSQL & " Funcionario.inSituacaoFuncional, P.cdpessoa AS pessoa,"
        glbSQL = glbSQL & "       Funcionario.cdMatricula, Funcionario.Sqcontrato, Funcionario.cdCargo, P.nrCPF, P.NmPessoa,"
        glbSQL = glbSQL & "       P.DtNascimento, Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.dtAposentadoria, "
        glbSQL = glbSQL & "       Funcionario.cdSituacaoContrato, dtAposentadoria, "
        glbSQL = glbSQL & "       L.cdOrganograma , L.cdLotacao, L.nrNivel, dsCargo, CD_NATUREZA_CARGO, CD_CATEGORIA_SITUACAO, "
        glbSQL = glbSQL & " (Select nmLotacao FROM LOTACAO LT "
        glbSQL = glbSQL & " Where LT.cdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & " AND LT.cdLotacao LIKE substring(L.cdLotacao,1," & TamNivel & ") "
        glbSQL = glbSQL & " AND NrNivel = " & Val(mskCdNivel.Text) & ") AS nmLotacao, "

        'Valores Brutos Verba X020
        glbSQL = glbSQL & " Coalesce((SELECT sum(vlMes -vlRetificadoC + vlRetificadoD) "
        ' Three correlated sums follow, identical except for TCMPA_VERBAS.CD_TIPO 1, 2 and 3,
        ' giving vlBruto, vlTeto and vlAbateTeto. Each verba contributes B - C + D over its
        ' retification flags: B 1000, C 200 and D 50 give 850. Coalesce turns no rows into 0.
        glbSQL = glbSQL & "From"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " FF.dtCompetencia, FF.cdVerba,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        glbSQL = glbSQL & "  SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        glbSQL = glbSQL & " From " & FichaFinanceira & " FF"
        glbSQL = glbSQL & " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)"
        glbSQL = glbSQL & " Inner Join TCMPA_VERBAS ON (TCMPA_VERBAS.Cd_Verba = FF.cdVerba and TCMPA_VERBAS.CD_TIPO = 1)"
        glbSQL = glbSQL & " where FF.dtCompetencia =#" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and FF.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and FF.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " and FF.sqHabilitacao >= 1"
        glbSQL = glbSQL & " Group by FF.cdMatricula, FF.dtCompetencia, FF.cdVerba"
        glbSQL = glbSQL & " ) as Query"
        glbSQL = glbSQL & " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)),0)  "
        glbSQL = glbSQL & "  as vlBruto, "

        'Valores Teto Verba X021
        glbSQL = glbSQL & " Coalesce((SELECT sum(vlMes -vlRetificadoC + vlRetificadoD) "
        glbSQL = glbSQL & "From"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " FF.dtCompetencia, FF.cdVerba,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        glbSQL = glbSQL & "  SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        glbSQL = glbSQL & " From " & FichaFinanceira & " FF"
        glbSQL = glbSQL & " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)"
        glbSQL = glbSQL & " Inner Join TCMPA_VERBAS ON (TCMPA_VERBAS.Cd_Verba = FF.cdVerba and TCMPA_VERBAS.CD_TIPO = 2)"
        glbSQL = glbSQL & " where FF.dtCompetencia =#" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and FF.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and FF.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " and FF.sqHabilitacao >= 1"
        glbSQL = glbSQL & " Group by FF.cdMatricula, FF.dtCompetencia, FF.cdVerba"
        glbSQL = glbSQL & " ) as Query"
        glbSQL = glbSQL & " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)),0)  "
        glbSQL = glbSQL & "   as vlTeto, "

        'Valores Abate Teto Verba X023
        glbSQL = glbSQL & " Coalesce((SELECT sum(vlMes -vlRetificadoC + vlRetificadoD) "
        glbSQL = glbSQL & "From"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " FF.dtCompetencia, FF.cdVerba,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        glbSQL = glbSQL & "  SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        glbSQL = glbSQL & " From " & FichaFinanceira & " FF"
        glbSQL = glbSQL & " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)"
        glbSQL = glbSQL & " Inner Join TCMPA_VERBAS ON (TCMPA_VERBAS.Cd_Verba = FF.cdVerba and TCMPA_VERBAS.CD_TIPO = 3)"
        glbSQL = glbSQL & " where FF.dtCompetencia =#" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and FF.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and FF.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " and FF.sqHabilitacao >= 1"
        glbSQL = glbSQL & " Group by FF.cdMatricula, FF.dtCompetencia, FF.cdVerba"
        glbSQL = glbSQL & " ) as Query"
        glbSQL = glbSQL & " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)),0)  "
        glbSQL = glbSQL & " as vlAbateTeto, "

        ' vlJornada is qtIntegral of verba 2100 and VlProventos is VlIntegral of verbas 1155/1157,
        ' each the first row at habilitação 1 of tpCalculo 1 or 9, defaulting to 0.
        glbSQL = glbSQL & " Coalesce((Select top 1 qtIntegral from FichaFinanceira FF"
        glbSQL = glbSQL & "  where FF.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "  and FF.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & "  and dtCompetencia =#" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "  and tpCalculo in(1, 9)"
        glbSQL = glbSQL & "  and sqHabilitacao = 1"
        glbSQL = glbSQL & "  and cdVerba = 2100),0)"
        glbSQL = glbSQL & " as vlJornada,"

        glbSQL = glbSQL & " Coalesce((Select top 1 VlIntegral from FichaFinanceira FF"
        glbSQL = glbSQL & "  where FF.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "  and FF.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & "  and dtCompetencia =#" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "  and tpCalculo in(1, 9)"
        glbSQL = glbSQL & "  and sqHabilitacao = 1"
        glbSQL = glbSQL & "  and cdVerba in(1155,1157)),0)"
        glbSQL = glbSQL & " as VlProventos,"

        'Verificar se houve transferência no ano da referência
        glbSQL = glbSQL & " (SELECT  DtTransferencia "
        ' Non-null only when the contract has an external ("E", inServico "L") transfer to another
        ' company in dtDe's year; the loop uses it to decide whether to inspect the transfer
        ' history.
        glbSQL = glbSQL & " FROM HistoricoLotacao "
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = Funcionario.Sqcontrato"
        glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(dadosSelecaoFuncionario.dtDe))
        glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
        glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""
        glbSQL = glbSQL & ") as dtTransferencia "

        ' Left joins keep contracts that lack a situation category or cargo nature mapping, and
        ' the critique entries below report them.
        glbSQL = glbSQL & "  FROM Funcionario Left join TCMPA_CATEGORIA_SITUACAO on TCMPA_CATEGORIA_SITUACAO.CD_SITUACAO_CONTRATO = Funcionario.CDSITUACAOCONTRATO, Pessoa P, Lotacao L, Cargo "
        glbSQL = glbSQL & "  Left join TCMPA_NATUREZA_CARGO on TCMPA_NATUREZA_CARGO.CD_CARGO = Cargo.cdCargo"
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = P.CdPessoa)"
        glbSQL = glbSQL & "   AND L.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & "   AND L.cdlocal = Funcionario.cdLocal"
        glbSQL = glbSQL & "   AND Cargo.cdCargo = Funcionario.cdCargo"
        ' Contracts rescinded before day 1 of dtAte's month are excluded; funSQLSelecao then
        ' appends the user's selection filters.
        glbSQL = glbSQL & "   AND ( dtRescisao is null or dtRescisao >=#" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"), "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        ' Header with 21 "#"-separated column titles in the same order as the fields appended for
        ' each record below; it is uppercased like every data line.
        locRegistro = "Órgão#Esfera#Município#UF#Nome do Servidor# CPF do Servidor#Matrícula#Regime#Cargo#Natureza do Cargo#Data de exercício#Data de aposentadoria"
        locRegistro &= "#Data de exclusão#Jornada#Categoria da situação#Nome do Pensionista#CPF do Pensionista#Mês da Folha/Ano#Valor Bruto"
        locRegistro &= "#Valor para Teto#Valor abate Teto"

        ' gravar primeira linha do arquivo ascii
        FilePrintLine6(locNroArquivo, UCase(locRegistro))


        ' Slot 0 is never filled; messages start at index 1, so UBound(erro) > 0 means there is
        ' something to report.
        Dim erro(0) As String

        While Not snpProcesso.EOF

            If locCancela Then
                Exit While
            End If

            LocTotalReg += 1

            DoEvents6()
            pnlAviso.Caption = "Aguarde...Gerando Movimentação " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' No line is written when both VlProventos and vlBruto are 0, when VlProventos is
            ' positive with no gross (that case also gets a critique entry), or when the
            ' contract's situation is unchecked in the selection. Every other contract reaches the
            ' Else branch.
            If snpProcesso("VlProventos").Value = 0 And snpProcesso("vlBruto").Value = 0 Then
            ElseIf snpProcesso("VlProventos").Value > 0 And snpProcesso("vlBruto").Value = 0 Then
                ReDim Preserve erro(UBound(erro) + 1)
                erro(UBound(erro)) = Format6(snpProcesso("cdMatricula").Value, "######-#") & "/" & Format6(snpProcesso("Sqcontrato").Value, "00") & " sem Valor Bruto mas com Valor de Proventos e Vantagens, registro não gerado"
            ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso("inSituacaoFuncional").Value = 1 Then
            ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso("inSituacaoFuncional").Value = 2 Then
            ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso("inSituacaoFuncional").Value = 3 Then
            ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso("inSituacaoFuncional").Value = 4 Then
            Else
                ' Contracts with a transfer in dtDe's year re-read their transfer rows, and any
                ' matching row jumps to Proximo, so no line is written. For a "D" row the contract
                ' is skipped when the transfer month is after dtDe's month, or after dtAte's month
                ' and year. For an "O" row it is skipped when the transfer is later than dtDe's or
                ' dtAte's month. With dtDe in month 3, a transfer in month 5 of the same year is
                ' skipped and one in month 2 is kept.
                If IsDate6(snpProcesso("DtTransferencia").Value) Then
                    LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
                    LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
                    LocInTransfer = ""
                    glbSQL = "SELECT  DtTransferencia, inTransferencia "
                    glbSQL = glbSQL & " FROM HistoricoLotacao "
                    glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
                    glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                    glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                    glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
                    glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""

                    ' A failed history query ends generation with False, which Grava reports as an
                    ' error.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma) Then

                        Exit Function
                    End If

                    While Not glbSnapShot.EOF

                        If glbSnapShot("inTransferencia").Value = "D" Then
                            If Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio))) Then
                                GoTo Proximo
                            ElseIf Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                                GoTo Proximo
                            ElseIf Year(CDate6(glbSnapShot("DtTransferencia").Value)) >= Year(CDate6(LocDtFim)) Then
                                If Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtFim)) Then
                                    GoTo Proximo
                                End If
                            Else
                            End If
                        ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                            If ((Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value))) AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) _
                                    OrElse ((Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value))) AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                                GoTo Proximo
                            End If
                        End If
                        glbSnapShot.MoveNext()

                    End While

                    glbSnapShot.Close()

                End If

                ' Fields follow the header order; Esfera and Regime are the constants 2 and 1.
                locRegistro = ""

                locRegistro &= Trim(snpProcesso("nmLotacao").Value) & "#" ' Órgão
                locRegistro &= "2#" ' Esfera
                locRegistro &= Trim(LfDsEndereco) & "#" ' Município
                locRegistro &= Trim(lfcdMunicipio) & "#" ' UF
                locRegistro &= Trim(snpProcesso("NmPessoa").Value) & "#" ' Nome do Servidor
                locRegistro &= Trim(snpProcesso("nrCPF").Value) & "#" ' CPF do Servidor
                locRegistro &= Format6(snpProcesso("cdMatricula").Value, "######-#") & "/" & Format6(snpProcesso("Sqcontrato").Value, "00") & "#" ' Matrícula
                locRegistro &= "1#" ' Regime
                locRegistro &= snpProcesso("dsCargo").Value & "#" ' Cargo
                locRegistro &= snpProcesso("CD_NATUREZA_CARGO").Value & "#" ' Natureza do Cargo
                locRegistro &= snpProcesso("dtAdmissao").Value & "#" ' Data do Exercício
                If IsDate6(snpProcesso("dtAposentadoria").Value) Then ' Data de aposentadoria
                    locRegistro &= snpProcesso("dtAposentadoria").Value & "#"
                Else
                    locRegistro &= "#"
                End If
                ' The exclusion date is written only when the rescission is on or before dtDe; a
                ' later rescission leaves the column empty.
                If IsDate6(snpProcesso("dtRescisao").Value) Then
                    If CDate6(snpProcesso("dtRescisao").Value) > CDate6(dadosSelecaoFuncionario.dtDe) Then
                        locRegistro &= "#"
                    Else
                        locRegistro &= snpProcesso("dtRescisao").Value & "#"
                    End If
                Else
                    locRegistro &= "#"
                End If
                ' Weekly hours are vlJornada divided by 5 and rounded to an integer, e.g. 200
                ' gives 40.
                locRegistro &= Format6(snpProcesso("vlJornada").Value / 5, "#0") & "#" ' Jornada semanal
                locRegistro &= snpProcesso("CD_CATEGORIA_SITUACAO").Value & "#" ' CATEGORIA DA SITUAÇÃO

                ' Situation 3 repeats the contract's own name and CPF in the pensioner columns;
                ' any other situation leaves both empty.
                If snpProcesso("inSituacaoFuncional").Value = 3 Then
                    locRegistro &= Trim(snpProcesso("NmPessoa").Value) & "#"
                    locRegistro &= Trim(snpProcesso("nrCPF").Value) & "#"
                Else
                    locRegistro &= "##"
                End If

                locRegistro &= Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") & "#"

                locRegistro &= funFormataDecimal(snpProcesso("vlBruto").Value, 2) & "#" ' Valor Bruto

                ' Valor para Teto is gross minus ceiling, floored at zero: gross 8000 with ceiling
                ' 6000 gives "2000,00", and gross 5000 with ceiling 6000 gives "0,00". The last
                ' field has no trailing "#".
                If (snpProcesso("vlBruto").Value - snpProcesso("vlTeto").Value) < 0 Then
                    locRegistro &= "0,00#"
                Else
                    locRegistro &= funFormataDecimal(snpProcesso("vlBruto").Value - snpProcesso("vlTeto").Value, 2) & "#" ' Valor para Teto
                End If

                locRegistro &= funFormataDecimal(snpProcesso("vlAbateTeto").Value, 2) ' Valor Abate Teto

                ' CR, LF, backspace and tab are removed so each record stays on one physical line
                ' of the file.
                TiraEnter()

                FilePrintLine6(locNroArquivo, UCase(locRegistro))

                ' These critiques are added after the line is already written, so the flagged
                ' contracts still appear in the file.
                If IsNull(snpProcesso("CD_NATUREZA_CARGO").Value) Then
                    ReDim Preserve erro(UBound(erro) + 1)
                    erro(UBound(erro)) = Format6(snpProcesso("cdMatricula").Value, "######-#") & "/" & Format6(snpProcesso("Sqcontrato").Value, "00") & " sem Natureza do Cargo"
                End If

                If IsNullOrZero(snpProcesso("CD_CATEGORIA_SITUACAO").Value) Then
                    ReDim Preserve erro(UBound(erro) + 1)
                    erro(UBound(erro)) = Format6(snpProcesso("cdMatricula").Value, "######-#") & "/" & Format6(snpProcesso("Sqcontrato").Value, "00") & " sem Categoria da Situação"
                End If

                If snpProcesso("vlJornada").Value = 0 Then
                    ReDim Preserve erro(UBound(erro) + 1)
                    erro(UBound(erro)) = Format6(snpProcesso("cdMatricula").Value, "######-#") & "/" & Format6(snpProcesso("Sqcontrato").Value, "00") & " sem Jornada de Trabalho"
                End If

                If snpProcesso("vlBruto").Value = 0 Then
                    ReDim Preserve erro(UBound(erro) + 1)
                    erro(UBound(erro)) = Format6(snpProcesso("cdMatricula").Value, "######-#") & "/" & Format6(snpProcesso("Sqcontrato").Value, "00") & " sem Valor Bruto"
                End If


            End If

Proximo:
            snpProcesso.MoveNext()
        End While

        ' The file is closed before the DROP statements, so a failed drop returns False with the
        ' data already written.
        FileClose6(locNroArquivo)

        glbSQL = "Drop Table " & FichaFinanceira

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdatable, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        If locTabelaWork <> "Funcionario" Then
            glbSQL = "Drop Table " & locTabelaWork

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUpdatable, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

        End If


        ' The critique report prints each message in a 132-column line under the company name and
        ' reference month.
        If UBound(erro) > 0 Then
            supParametrosConfiguracaoRelatorio("C", 0, "CritiTCMPA.rel", True, True, 1)
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relatório de Críticas por Matric./Contr.@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@ @>", Nothing) Then
                For J = 1 To UBound(erro)
                    lfRegistro = Space(132)
                    supMontaLinha(lfRegistro, erro(J), 132, "E", 1)
                    supImprimeLinha(lfRegistro, "")
                Next J

                supFinalizaRelatorio(Nothing)
            End If
            FileClose6(1)
        End If

        ' Names longer than 12 characters (eight plus ".txt") pass the 8-character form and the
        ' full name to the external SUARQLNG.exe with "RemoveRenomeia".
        If Len6(LocTxtNomeArq) > 12 Then
            locRetorno = supExecutaShell(App6.Path & "\SUARQLNG.exe RemoveRenomeia " & LocNmDiretorio & Mid(LocTxtNomeArq, 1, 8) & ".txt " & LocNmDiretorio & LocTxtNomeArq, 1)
        End If
        GeraArquivo = True

    End Function

    ''' <summary>
    ''' Shows the file dialog until the chosen name contains pDefaultExt, and returns False on
    ''' cancel (CancelError raises an error) or on an empty name. When pAction is above 1 it also
    ''' requires the file to exist. On success it refreshes locDrive and LocNmDiretorio from the
    ''' current directory.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short

        Seleciona_Arquivo = True

        Do While True

            ' Executing On Error Resume Next also clears Err, so each pass of the loop tests only
            ' the error raised by that pass's dialog.
            On Error Resume Next
            cmd.CancelError = True ' Set flag to true

            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")
            cmd.Action = pAction

            If Err().Number Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            If cmd.FileName = "" Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            ' A wrong extension shows a warning and reopens the dialog instead of returning.
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", vbExclamation)
            Else
                Exit Do
            End If

        Loop

        On Error Resume Next
        If pAction > 1 Then
            If Dir6(cmd.FileName) = "" Then
                Seleciona_Arquivo = False
                Exit Function
            End If
        End If

        locDrive = Microsoft.VisualBasic.Left(CurDir(), 2)
        LocNmDiretorio = CurDir()

    End Function

    ''' <summary>
    ''' Rebuilds locRegistro one character at a time, dropping CR, LF, backspace and tab.
    ''' </summary>
    Private Sub TiraEnter()

        Dim I As Short
        Dim RegEdt As String

        RegEdt = ""

        For I = 1 To Len6(locRegistro)
            If Not (Mid(locRegistro, I, 1) = Chr(13) Or Mid(locRegistro, I, 1) = Chr(10) Or Mid(locRegistro, I, 1) = Chr(8) Or Mid(locRegistro, I, 1) = Chr(9)) Then
                RegEdt &= Mid(locRegistro, I, 1)
            End If
        Next

        locRegistro = RegEdt

    End Sub

    ''' <summary>
    ''' On entry the field shows the full default path, "Dados.txt" in the current directory unless
    ''' a name was already chosen.
    ''' </summary>
    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter

        Try

            If LocTxtNomeArq = "" Then
                LocTxtNomeArq = "Dados.txt"
            End If

            If InStr(1, LocTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                LocTxtNomeArq += ".txt"
            End If

            If LocNmDiretorio = "" Then
                LocNmDiretorio = CurDir()
            End If

            If Microsoft.VisualBasic.Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Microsoft.VisualBasic.Trim(LocTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Microsoft.VisualBasic.Trim(LocTxtNomeArq)
            End If

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Private Sub txtNMArquivo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNMArquivo.KeyDown

        Try

            Select Case KeyCode
            End Select

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only backspace, tab, ".", digits, ":", letters and "\" reach the field; anything else,
    ''' including spaces, "-" and "_", is discarded by setting KeyAscii to 0.
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress

        Try

            Select Case KeyAscii

                Case 8, 9, 46, 48 To 57, 58, 65 To 90, 92, 97 To 122

                Case Else
                    KeyAscii = 0

            End Select

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the typed path, ensures ".txt", splits off the file name into LocTxtNomeArq and
    ''' enables Gera once the name has at least 5 characters.
    ''' </summary>
    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave

        Try

            If Not supValidaCampo(txtNMArquivo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNMArquivo) Then
                Exit Sub
            End If

            If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtNMArquivo.Text += ".txt"
            End If

            LocNmDiretorio = " "
            locNmArquivo = " "
            For x = Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    LocNmDiretorio = Microsoft.VisualBasic.Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Microsoft.VisualBasic.Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next

            If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                locNmArquivo += ".txt"
            End If

            If Len6(locNmArquivo) < 5 Then
                supSMsgBox("nome arquivo não informado.", vbExclamation)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            LocTxtNomeArq = locNmArquivo


            sbbButtonBar.ButtonEnabled("Gera") = True

        Catch excecao As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the competence is valid. LocTemErro is never assigned here, so it stays 0.
    ''' A valid date makes ConsisteData return -1, the comparison with 0 is false and Not makes it
    ''' true, so AchouErro becomes True. An invalid date returns 0, so ValidaTela returns False and
    ''' Grava stops.
    ''' </summary>
    Private Function ValidaTela() As Short

        Dim AchouErro As Short

        AchouErro = False

        If Not LocTemErro = ConsisteData("MskDtCompetencia") Then
            ' On the accepted path locDtCompetencia also becomes a real date, day 1 of the
            ' competence month.
            locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)
            AchouErro = True
        End If

        ValidaTela = AchouErro

    End Function
End Class
