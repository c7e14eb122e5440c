' Helpers of a form that builds a text export of staff and pay data, mixing database lookups with
' output-file selection and validation. Every query is built in the shared glbSQL string and run
' through supCreateRecordset, whose result is read only when it returns 0. LeituraFicha adds the
' pay-record rows of the current snpProcesso contract into form-level totals, using the competence
' dates that ValidaTela sets. The txtNMArquivo handlers first propose a default path on Enter,
' filter keys, then split the path into LocNmDiretorio and locNmArquivo on Leave and enable the
' "Gera" button only when both are valid.
Imports VBLibrary
Imports SULibrary

Partial Class frmPridemexGera
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Returns 1 when no matching row exists or the query does not succeed, and 2 only when the
    ''' linked row's tpINSS is exactly "E".
    ''' </summary>
    Function VerificaRegime(ByVal PVinculo) As Short
        'ROTINA CRIADA PARA VERIFICAR O TIPO DE REGIME
        'PREVIDENCIARIO DO FUNCIONARIO
        'SE NAO HOUVER RETORNA REGIME NORMAL

        'PARAMETROS
        'VINCULO  - NUMERIO CODIGO DO VINCULO
        '1 - NORMAL
        '2 - ESPECIAL
        Dim SNPRegime As DAORecordset

        VerificaRegime = 1
        ' glbSQL is shared by every method here, so each query overwrites the previous text and
        ' must be run before another one is built.
        glbSQL = "SELECT tpINSS FROM VinculoEmpregaticio " & _
                     "where cdVinculoEmpregaticio = " & PVinculo

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_FORWARD, glbPlataforma, SNPRegime) = 0 Then
            If Not SNPRegime.EOF Then
                If SNPRegime("tpINSS").Value = "E" Then
                    VerificaRegime = 2
                End If
            End If
            SNPRegime.Close()
        End If
    End Function

    ''' <summary>
    ''' Adds signed vlMensal amounts into locValor, locVlEncargo, locVlContribui and locVlBase
    ''' without zeroing them first, so whatever they hold before the call carries into the totals;
    ''' the caller sets snpProcesso, locDtCompetencia, locdtControle and locTpCalculo beforehand.
    ''' </summary>
    Private Sub LeituraFicha(ByVal PTipoRegistro As Integer)
        'ROTINA CRIADA PARA FAZER A LEITURA DA FICHA FINANCEIRA
        Dim LocDebCred As New VB6FixedString(1)

        glbSQL = " SELECT distinct FichaFinanceira.VlMensal,FichaFinanceira.VlIntegral, " & _
                 "FichaFinanceira.TpCalculo, FichaFinanceira.inRetificacao, " & _
                 "FichaFinanceira.VlComplemento, Verba.tpCategoria, " & _
                 "PridemexVerbas.inOperacao, PridemexVerbas.inValor, PridemexVerbas.cdtipo "

        'SELECAO
        glbSQL = glbSQL & " from FichaFinanceira,Verba, PridemexVerbas "
        glbSQL = glbSQL & " where FichaFinanceira.cdmatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " and   FichaFinanceira.sqcontrato = " & snpProcesso("Sqcontrato").Value

        ' Both dates are compared by month only; when the months differ the control date selects
        ' the rows, otherwise the competence date does, in both cases as a #mm/dd/yyyy# date
        ' literal.
        If VB6Methods.Format6(locDtCompetencia, "mm/yyyy") <> VB6Methods.Format6(locdtControle, "mm/yyyy") Then
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(locdtControle, "mm/dd/yyyy") & "#"
        Else
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#"
        End If

        'TIPO DE PROCESSAMENTO
        If VB6Methods.IsDate6(snpProcesso("dtCalcRescisao").Value) Then
            'VERIFICAR PRIMEIRA SE MENSAL OU RESCISAO
            If VB6Methods.Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm") = VB6Methods.Format6(locdtControle, "yyyy/mm") Then
                'CALCULO MENSAL
                glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo = 1 "
            Else
                'CALCULO DE RESCISAO
                glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo =  " & locTpCalculo
            End If
        Else
            'CALCULO MENSAL
            glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo =  " & locTpCalculo
        End If

        glbSQL = glbSQL & " and sqHabilitacao > 0 "

        'SELECIONA TIPO DE REGISTRO SE 9 ADIMISSAO
        '10 - CONTRIBUICAO PREVIDENCIARIA DO ENCARGO
        '11 - CONTRIBUICAO PREVIDENCIARIA DO SERVIDOR
        '12 - VALOR BASE DE INCIDENCIA
        If PTipoRegistro = 9 Then
            glbSQL = glbSQL & " and    PridemexVerbas.cdtipo = " & PTipoRegistro
        Else
            glbSQL = glbSQL & " and    Cecamverbas.cdtipo in(10,11,12) "
        End If
        glbSQL = glbSQL & " and   FichaFinanceira.cdVerba = Cecamverbas.cdVerba"
        glbSQL = glbSQL & " and   Verba.cdVerba = FichaFinanceira.cdVerba"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_FORWARD, glbPlataforma, snpFicha) = 0 Then
            If SNPFicha.EOF Then Exit Sub
            ' An empty result leaves every total unchanged.
            If SNPFicha.RecordCount <= 0 Then Exit Sub
            SNPFicha.MoveFirst()
            Do While Not SNPFicha.EOF
                ' The sign starts from inOperacao, where only an explicit "-" makes the row
                ' negative, and a null or any other value counts as "+".
                LocDebCred.Value = "+"
                If Not IsNull(SNPFicha("inOperacao").Value) Then
                    If SNPFicha("inOperacao").Value = "-" Then
                        LocDebCred.Value = "-"
                    End If
                End If

                ' Rows with inRetificacao "B" keep the inOperacao sign. Otherwise the sign flips
                ' for category P or V with retification D, and for category D with retification C.
                ' Example: inOperacao "+", category "P", retification "D" gives "-", so vlMensal
                ' is subtracted.
                If SNPFicha("inRetificacao").Value <> "B" Then
                    If SNPFicha("TpCategoria").Value = "P" Then
                        If SNPFicha("inRetificacao").Value = "D" Then
                            If LocDebCred.Value = "-" Then
                                LocDebCred.Value = "+"
                            Else
                                LocDebCred.Value = "-"
                            End If
                        End If
                    ElseIf SNPFicha("TpCategoria").Value = "D" Then
                        If SNPFicha("inRetificacao").Value = "C" Then
                            If LocDebCred.Value = "+" Then
                                LocDebCred.Value = "-"
                            Else
                                LocDebCred.Value = "+"
                            End If
                        End If
                    ElseIf SNPFicha("TpCategoria").Value = "V" Then
                        If SNPFicha("inRetificacao").Value = "D" Then
                            If LocDebCred.Value = "-" Then
                                LocDebCred.Value = "+"
                            Else
                                LocDebCred.Value = "-"
                            End If
                        End If
                    End If
                End If

                ' cdTipo routes the amount: 9 to locValor, 10 to locVlEncargo, 11 to
                ' locVlContribui, and any other type to locVlBase.
                If LocDebCred.Value = "-" Then
                    If SNPFicha("cdTipo").Value = 9 Then
                        locValor = locValor - SNPFicha("vlMensal").Value
                    ElseIf SNPFicha("cdTipo").Value = 10 Then
                        locVlEncargo = locVlEncargo - SNPFicha("vlMensal").Value
                        If Trim(SNPFicha("vlComplemento").Value) <> "" Then
                            ' The rate in vlComplemento is added whatever the row's sign, and only
                            ' when it is not blank; Val turns non-numeric text into 0.
                            LocAliEncargo = LocAliEncargo + Val(SNPFicha("vlComplemento").Value)
                        End If
                    ElseIf SNPFicha("cdTipo").Value = 11 Then
                        locVlContribui = locVlContribui - SNPFicha("vlMensal").Value
                        If Trim(SNPFicha("vlComplemento").Value) <> "" Then
                            LocAliContrib = LocAliContrib + Val(SNPFicha("vlComplemento").Value)
                        End If
                    Else
                        locVlBase = locVlBase - SNPFicha("vlMensal").Value
                    End If
                Else
                    If SNPFicha("cdTipo").Value = 9 Then
                        locValor = locValor + SNPFicha("vlMensal").Value
                    ElseIf SNPFicha("cdTipo").Value = 10 Then
                        locVlEncargo = locVlEncargo + SNPFicha("vlMensal").Value
                        If Trim(SNPFicha("vlComplemento").Value) <> "" Then
                            LocAliEncargo = LocAliEncargo + Val(SNPFicha("vlComplemento").Value)
                        End If
                    ElseIf SNPFicha("cdTipo").Value = 11 Then
                        locVlContribui = locVlContribui + SNPFicha("vlMensal").Value
                        If Trim(SNPFicha("vlComplemento").Value) <> "" Then
                            LocAliContrib = LocAliContrib + Val(SNPFicha("vlComplemento").Value)
                        End If
                    Else
                        locVlBase = locVlBase + SNPFicha("vlMensal").Value
                    End If

                End If
                SNPFicha.MoveNext()
            Loop

            SNPFicha.Close()
            ' Only the four amount totals are floored at zero, the rate sums are not. Example:
            ' base rows of +100 and -150 give -50, stored as 0.
            If locValor < 0 Then locValor = 0
            If locVlBase < 0 Then locVlBase = 0
            If locVlContribui < 0 Then locVlContribui = 0
            If locVlEncargo < 0 Then locVlEncargo = 0

        End If

    End Sub

    ''' <summary>
    ''' Returns the cdOcorrencia of the person's latest glbcdEventoInstrucao event, since rows are
    ''' sorted newest first and only the first is read; 0 when there is none or the query does not
    ''' succeed.
    ''' </summary>
    Function ProcuraGrauInstrucao(ByVal PcdPessoa) As Short
        Dim SNPEvFunc As DAORecordset

        glbSQL = "SELECT * FROM EventoFuncional " & _
                    "WHERE cdEvento = " & glbcdEventoInstrucao & " AND " & _
                    "cdPessoa = " & PcdPessoa & " " & _
                    "ORDER BY dtEventoOcorrencia DESC"

        ProcuraGrauInstrucao = 0
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_FORWARD, glbPlataforma, SNPEvFunc) = 0 Then
            If Not SNPEvFunc.EOF Then
                ProcuraGrauInstrucao = SNPEvFunc("cdOcorrencia").Value
            End If
            SNPEvFunc.Close()
        End If
    End Function

    'Funcao nao mais utilizada, ao inves utiliza-se a funcao no cadastro de ocorrencia de eventos funcionais - function carregaOcorrencias - Programa de cadastro de ocorrencia.PRG
    Function ProcuraEventoOcorrencia(ByVal cdEvento, ByVal cdOcorrencia) As String
        ' Reads from glbDataBase rather than the company database and joins dsOcorrencia and
        ' nrCiclo with "@"; callers split on that character. Returns an empty string when no row
        ' matches.
        Dim SNPEvOcorr As DAORecordset

        glbSQL = "SELECT * FROM EventoOcorrencia " & _
                    "WHERE cdEvento = " & cdEvento & " AND " & _
                    "cdOcorrencia = " & cdOcorrencia

        ProcuraEventoOcorrencia = ""
        If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.OPEN_FORWARD, glbPlataforma, SNPEvOcorr) = 0 Then
            If Not SNPEvOcorr.EOF Then
                ProcuraEventoOcorrencia = SNPEvOcorr("dsOcorrencia").Value & "@" & SNPEvOcorr("nrCiclo").Value
            End If
            SNPEvOcorr.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns -1 (the initial value, left untouched) once a file is chosen, and 0 when the dialog
    ''' fails or is cancelled, when no name comes back, or when a file picked with pAction above 1
    ''' does not exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, _
                                       ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Integer
        'pFlags          Campo “Flags” do Control do Dialog Box.
        'pDefaultExt     Campo “DefaultExt” do Control do Dialog Box.
        'pFilename       Campo “Filename” do Control do Dialog Box.
        'pDialogTitle    Campo “DialogTitle” do Control do Dialog Box.
        'pFilterIndex    Campo “FilterIndex” do Control do Dialog Box. Não é utilizado se a propriedade Filter for retirada do código.
        'pFilter         Campo “Filter” do Control do Dialog Box. Não é utilizado se a propriedade Filter for retirada do código.
        'pAction         Campo “Action” do Control do Dialog Box. 1 para abrir a janela de Open do Windows e 2 para abrir a janela de Save as.

        Seleciona_Arquivo = -1
        ' Reopens the dialog until the chosen name contains pDefaultExt. Because CancelError is
        ' True, cancelling raises an error, which On Error Resume Next leaves in Err for the check
        ' below.
        Do While 1
            On Error Resume Next
            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            ' The dialog starts in the company folder, the company code padded to four digits
            ' under glbPathDatabase.
            cmd.InitDir = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000")
            cmd.Action = pAction

            If Err.Number Then Return 0
            If cmd.FileName = "" Then Return 0

            ' The extension test is a case-insensitive search anywhere in the name, so "dados.TXT"
            ' passes for "txt", and so does a name that only contains "txt" in the middle.
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbOKOnly + vbExclamation)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next
        If pAction > 1 Then
            If VB6Methods.Dir6(cmd.FileName) = "" Then
                Return 0
            End If
        End If

        ' Stores the current directory and its first two characters (the drive, such as "C:") in
        ' form fields for later use.
        locDrive = Strings.Left(VB6VariantMethods.CurDir6(""), 2)
        LocNmDiretorio = VB6VariantMethods.CurDir6("")
    End Function

    ''' <summary>
    ''' Replaces each carriage return, line feed, backspace and tab with one space, so the result
    ''' keeps the input length; for example "a", CR, LF, "b" becomes "a", two spaces, "b".
    ''' </summary>
    Private Function TiraEnter(ByVal pString) As String
        Dim I As Double

        TiraEnter = ""
        For I = 1 To VB6Methods.Len6(pString)
            If Mid(pString, I, 1) = Chr(13) Or _
                    Mid(pString, I, 1) = Chr(10) Or _
                    Mid(pString, I, 1) = Chr(8) Or _
                    Mid(pString, I, 1) = Chr(9) Then
                TiraEnter = TiraEnter & " "
            Else
                TiraEnter = TiraEnter & Mid(pString, I, 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds the suggested full path shown in the box from locTxtNomeArq and LocNmDiretorio,
    ''' filling in defaults for either one that is empty.
    ''' </summary>
    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter

        Try
            'Se não houver nome de arquivo, assume o nome padrão conforme a opção marcada.
            If locTxtNomeArq = "" Then
                ' With neither option checked the name stays empty and becomes just ".txt" below.
                ' "ADMPREVSERV.TXT" is kept as is, because the search for ".txt" ignores case.
                If chkCadServidor.Value Then
                    locTxtNomeArq = "ADMPREVSERV.TXT"
                ElseIf chkRemuneracao.Value Then
                    locTxtNomeArq = "ADMPREVMOV.TXT"
                End If
            End If
            'Verificando se no fim do nome do arquivo está tendo a extensão txt
            'se não adicionar a extensão txt no fim do nome do arquivo que já
            'foi atribuído pela soklinha descrita acima.
            If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                locTxtNomeArq += ".txt"
            End If
            'Se o diretório ainda não tiver nome, assume o diretório corrente.
            If LocNmDiretorio = "" Then
                LocNmDiretorio = VB6VariantMethods.CurDir6("")
            End If
            'Testando se já existe o fim da pasta com uma barra invertida "\" ao 
            'final do caminho. Se não houver, então concatena-se a barra invertida,
            'para finalizar o caminho do nome do diretório e depois continua-se com o
            'nome do arquivo que será gravado o arquivo txt gerado.
            If Strings.Right(LocNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' KeyAscii is passed by reference, so setting it to 0 drops the key. Backspace, tab, ".",
    ''' digits, ":", letters and "\" are allowed, which rejects spaces, "-" and "_".
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        Try

            Select Case KeyAscii

                Case 8, 9, 46, 48 To 58, 65 To 90, 92, 97 To 122 'Aceita Letras/Números/Dois-pontos/Tab/Backspace/Ponto/\

                Case Else
                    KeyAscii = 0

            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Try
            If Not supValidaCampo(txtNMArquivo) Then Exit Sub

            If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub

            ' This test is case-sensitive, unlike the one in the Enter handler, so "ARQ.TXT"
            ' becomes "ARQ.TXT.txt".
            If InStr(1, txtNMArquivo.Text, ".txt") <= 0 Then
                txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
            End If

            ' Both parts are set to a single space first, which is what remains when the text has
            ' no backslash.
            LocNmDiretorio = " "
            Me.locNmArquivo = " "
            Me.x = VB6Methods.Len6(txtNMArquivo.Text)

            ' Scans backwards; the first position from which InStr still finds "\" is the last
            ' backslash. Example: "C:\dados\arq.txt" gives the directory "C:\dados\" (ending in
            ' the backslash) and the file "arq.txt".
            Do While x >= 1
                If InStr(x, txtNMArquivo.Text, "\") > 0 Then
                    LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\"))
                    locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(LocNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                    Exit Do
                End If
                x = x - 1
            Loop

            If InStr(1, locNmArquivo, ".txt") <= 0 Then
                locNmArquivo = locNmArquivo & ".txt"
            End If

            ' An empty file part becomes ".txt", four characters, which this check rejects; for
            ' example, typing "C:\dados\" ends here.
            If VB6Methods.Len6(locNmArquivo) < 5 Then
                supSMsgBox("nome arquivo não informado.", vbOKOnly + vbExclamation)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            ' Dir with vbDirectory confirms that the directory exists before the name is accepted.
            If VB6Methods.Dir6(LocNmDiretorio, vbDirectory) = "" Then
                supSMsgBox("O caminho informado é inválido.", vbOKOnly + vbExclamation)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            ' Only a name that passes every check replaces locTxtNomeArq and enables generation.
            locTxtNomeArq = locNmArquivo
            sbbButtonBar.ButtonEnabled("Gera") = True
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True (-1) only when the date check passes and the first day of the typed mm/yyyy
    ''' month is not after glbDtRef. Along the way it sets locDtCompetencia, which LeituraFicha
    ''' later uses.
    ''' </summary>
    Private Function ValidaTela() As Integer
        ValidaTela = False

        If Not LocTemErro = ConsisteData("MskDtCompetencia") Then
            ' The mask holds only month and year, so "01/" is put in front to build the first day
            ' of that month.
            locDtCompetencia = VB6Methods.CDate6("01" & "/" & Me.mskdtCompetencia.FormattedText)

            If VB6Methods.CDate6(locDtCompetencia) > VB6Methods.CDate6(glbDtRef) Then
                supSMsgBox("Data Inválida.", vbOKOnly + vbExclamation)
            Else
                ValidaTela = True
            End If
        End If

    End Function
#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only managed disposal releases the designer components; the base class is disposed in
        ' both cases.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

#End Region 

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_000, Frame3D1_001, Frame3D1_002})
        Label7 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label7_011})
        Label1 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
