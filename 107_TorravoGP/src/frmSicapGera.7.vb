' Builds and runs the database queries and file-name handling behind a payroll export screen.
' VerificaRegime, ProcuraGrauInstrucao and ProcuraEventoOcorrencia each run one lookup and return
' a value. LeituraFicha reads the financial entries of the employee on the current snpProcesso row
' and adds their signed amounts into the form-level totals. Seleciona_Arquivo, the txtNMArquivo
' handlers and ValidaTela check the output file, its folder and the screen inputs before "Gera" is
' enabled. The shared glbSQL string is rebuilt by every query. LocNmDiretorio and locTxtNomeArq
' carry the chosen folder and file name between the dialog and the Enter and Leave handlers.
Imports Torravo.SEG
Imports Torravo.COMUM
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class frmSicapGera
    Inherits frmBase

    ''' <summary>
    ''' ValidaTela compares this value with the result of ConsisteData. It is typed Object, so the
    ''' comparison is late-bound.
    ''' </summary>
    Private LocTemErro As Object
    ''' <summary>
    ''' Control month used by LeituraFicha when the selection spans several months. It is compared
    ''' with the rescission date by year and month only.
    ''' </summary>
    Private locdtControle As Object

#Region "Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Me.Frame3D1_000, Me.Frame3D1_001, Me.Frame3D1_002})
        Me.Label7 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.Label7_011})
        Me.Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.Label1_000})
        Me.ObjectIsInitializing = False
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            If disposing Then
                If Not (Me.components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns 1 by default and 2 only when the bond's tpINSS column is "E". A failed query or a
    ''' missing row leaves the result at 1.
    ''' </summary>
    Function VerificaRegime(ByVal PVinculo As Object) As Short
        VerificaRegime = 1

        ' PVinculo is joined into the SQL text as it is, so it must be a bare numeric code.
        glbSQL = "SELECT tpINSS FROM VinculoEmpregaticio where cdVinculoEmpregaticio = " & PVinculo
        Dim snp As DAORecordset
        ' supCreateRecordset returns -1 on success, and Not -1 is 0. The block therefore runs only
        ' on success, and the recordset is opened and closed only inside it.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snp)) = 0 Then
            If Not snp.EOF Then
                If snp.Fields("tpINSS").Value = "E" Then
                    VerificaRegime = 2
                End If
            End If

            snp.Close()
        End If
    End Function

    ''' <summary>
    ''' Adds entries into the form-level totals locValor, locVlBase, locVlEncargo, locVlContribui,
    ''' LocAliEncargo and LocAliContrib without zeroing them first, so the caller has to reset them
    ''' between employees. PTipoRegistro 9 selects cdtipo 9 only, and any other value selects 10, 11
    ''' and 12.
    ''' </summary>
    Private Sub LeituraFicha(ByVal PTipoRegistro As Short)
        Dim locSinal As New VBLibrary.VB6FixedString(1)

        glbSQL = " SELECT distinct FichaFinanceira.VlMensal,FichaFinanceira.VlIntegral, " & _
                 "FichaFinanceira.TpCalculo, FichaFinanceira.inRetificacao, FichaFinanceira.VlComplemento, " & _
                 "Verba.tpCategoria, SicapVerbas.inOperacao, SicapVerbas.inValor, SicapVerbas.cdtipo "

        glbSQL = glbSQL & " from FichaFinanceira,Verba, SicapVerbas "

        ' Relies on snpProcesso being positioned on the employee being exported.
        glbSQL = glbSQL & " where FichaFinanceira.cdmatricula = " & snpProcesso.Fields("cdMatricula").Value
        glbSQL = glbSQL & " and   FichaFinanceira.sqcontrato = " & snpProcesso.Fields("sqContrato").Value

        'Controla a pesquisa de verbas, se selecionar lançamentos referente por exemplo a 12/96
        'Acrescenta o intervalo de datas(Pesquisa até a data de processamento

        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
            ' Dates use the #mm/dd/yyyy# literal form of the DAO/Access SQL dialect. When both
            ' ends fall in the same month, the query matches dtDe exactly, so competence dates
            ' must be stored as that exact day.
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
        Else
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia = #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
        End If

        ' tpCalculo is forced to 1 when a rescission date exists and its year and month match the
        ' reference month. The reference is locdtControle for a multi-month range and dtDe for a
        ' single month. In every other case locTpCalculo is used.
        If IsDate6(snpProcesso.Fields("dtCalcRescisao").Value) Then
            'linha abaixo alterada em 07/08/2002
            If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
                If Format6(snpProcesso.Fields("dtCalcRescisao").Value, "yyyy/mm") = Format6(locdtControle, "yyyy/mm") Then
                    glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo = 1 "
                Else
                    glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo =  " & locTpCalculo
                End If
            Else
                If Format6(snpProcesso.Fields("dtCalcRescisao").Value, "yyyy/mm") = Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm") Then
                    glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo = 1 "
                Else
                    glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo =  " & locTpCalculo
                End If
            End If
        Else
            glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo =  " & locTpCalculo
        End If

        ' sqHabilitacao is left unqualified, so it must exist in only one of the three joined
        ' tables.
        glbSQL = glbSQL & " and sqHabilitacao > 0 "

        If PTipoRegistro = 9 Then
            glbSQL = glbSQL & " and    SicapVerbas.cdtipo = " & PTipoRegistro
        Else
            glbSQL = glbSQL & " and    SicapVerbas.cdtipo in(10,11,12) "
        End If

        ' These two conditions are the join between the three tables. Without them the query
        ' returns a cross product.
        glbSQL = glbSQL & " and   FichaFinanceira.cdVerba = SicapVerbas.cdVerba"
        glbSQL = glbSQL & " and   Verba.cdVerba = FichaFinanceira.cdVerba"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpFicha)) = 0 Then
            If Not snpFicha.EOF Then
                ' MoveFirst is skipped when RecordCount reports 0. On a forward-only recordset,
                ' RecordCount may not yet reflect all rows.
                If snpFicha.RecordCount > 0 Then
                    snpFicha.MoveFirst()
                End If
                While Not snpFicha.EOF
                    'Procura o Sinal da Verba
                    locSinal.Value = "+"
                    If Not IsNull(snpFicha.Fields("inOperacao").Value) Then
                        If snpFicha.Fields("inOperacao").Value = "-" Then
                            locSinal.Value = "-"
                        End If
                    End If

                    'Verifica se o lançamento for uma retificação com base
                    'e não entra na base do SICAP
                    If snpFicha.Fields("inRetificacao").Value <> "B" Then
                        snpFicha.Fields("TpCategoria").Value = snpFicha.Fields("TpCategoria").Value
                        'Controla o Sinal pelo Provento ou Desconto

                        If snpFicha.Fields("TpCategoria").Value = "P" Then
                            ' A retification flips the sign unless inRetificacao is "B", in which
                            ' case the sign is left as it is. Category P flips on "D", category D
                            ' flips on "C", and category V flips on "D". For example, a P entry
                            ' with inOperacao "+" and inRetificacao "D" ends as "-", so it is
                            ' subtracted.
                            If snpFicha.Fields("inRetificacao").Value = "D" Then
                                If locSinal.Value = "-" Then
                                    locSinal.Value = "+"
                                Else
                                    locSinal.Value = "-"
                                End If
                            End If

                        ElseIf snpFicha.Fields("TpCategoria").Value = "D" Then
                            If snpFicha.Fields("inRetificacao").Value = "C" Then
                                If locSinal.Value = "+" Then
                                    locSinal.Value = "-"
                                Else
                                    locSinal.Value = "+"
                                End If
                            End If

                        ElseIf snpFicha.Fields("TpCategoria").Value = "V" Then
                            If snpFicha.Fields("inRetificacao").Value = "D" Then
                                If locSinal.Value = "-" Then
                                    locSinal.Value = "+"
                                Else
                                    locSinal.Value = "-"
                                End If
                            End If
                        End If
                    End If

                    ' The sign decides whether VlMensal is subtracted or added. cdTipo 9 goes to
                    ' locValor, 10 to the charge total, 11 to the contribution total, and any
                    ' other value (12 by the query) goes to the base total.
                    If locSinal.Value = "-" Then
                        'Controla Se o Lançamento é Base, Encargo ou Contribuição
                        If snpFicha.Fields("cdTipo").Value = 9 Then
                            locValor -= snpFicha.Fields("VlMensal").Value

                        ElseIf snpFicha.Fields("cdTipo").Value = 10 Then
                            locVlEncargo -= snpFicha.Fields("VlMensal").Value

                            ' Blank vlComplemento values are skipped. Val reads only the leading
                            ' numeric part of the text.
                            If Trim(snpFicha.Fields("vlComplemento").Value) <> "" Then
                                ' The rate total always grows, even when the entry's amount is
                                ' subtracted.
                                LocAliEncargo += Val(snpFicha.Fields("vlComplemento").Value)
                            End If

                        ElseIf snpFicha.Fields("cdTipo").Value = 11 Then

                            locVlContribui -= snpFicha.Fields("VlMensal").Value

                            If Trim(snpFicha.Fields("vlComplemento").Value) <> "" Then
                                LocAliContrib += Val(snpFicha.Fields("vlComplemento").Value)
                            End If
                        Else
                            locVlBase -= snpFicha.Fields("VlMensal").Value

                        End If
                    Else
                        'Controla Se o Lançamento é Base, Encargo ou Contribuição
                        If snpFicha.Fields("cdTipo").Value = 9 Then
                            locValor += snpFicha.Fields("VlMensal").Value

                        ElseIf snpFicha.Fields("cdTipo").Value = 10 Then
                            locVlEncargo += snpFicha.Fields("VlMensal").Value

                            If Trim(snpFicha.Fields("vlComplemento").Value) <> "" Then
                                LocAliEncargo += Val(snpFicha.Fields("vlComplemento").Value)
                            End If

                        ElseIf snpFicha.Fields("cdTipo").Value = 11 Then

                            locVlContribui += snpFicha.Fields("VlMensal").Value
                            If Trim(snpFicha.Fields("vlComplemento").Value) <> "" Then
                                LocAliContrib += Val(snpFicha.Fields("vlComplemento").Value)
                            End If

                        Else
                            locVlBase += snpFicha.Fields("VlMensal").Value
                        End If
                    End If

                    ' Moving forward here is what ends the While loop at EOF.
                    snpFicha.MoveNext()
                End While
                snpFicha.Close()

                ' Totals are clamped to zero only after all rows are summed. For example, base
                ' entries of +1000 and -1200 give -200, which becomes 0. The rate totals
                ' LocAliEncargo and LocAliContrib are not clamped.
                If locValor < 0 Then
                    locValor = 0
                End If

                If locVlBase < 0 Then
                    locVlBase = 0
                End If

                If locVlContribui < 0 Then
                    locVlContribui = 0
                End If

                If locVlEncargo < 0 Then
                    locVlEncargo = 0
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns the description of the first occurrence recorded for the person under the event
    ''' glbcdEventoInstrucao. It returns an empty string when the query fails or finds nothing.
    ''' </summary>
    Function ProcuraGrauInstrucao(ByVal PcdPessoa As Object) As String
        ProcuraGrauInstrucao = ""
        glbSQL = "SELECT EventoOcorrencia.dsOcorrencia" _
                     & " FROM EventoFuncional, EventoOcorrencia" _
                     & " WHERE EventoFuncional.cdEvento = " & CStr(glbcdEventoInstrucao) _
                     & " AND cdPessoa = " & PcdPessoa _
                     & " and EventoFuncional.cdEvento = EventoOcorrencia.cdEvento " _
                         & " and EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia "

        Dim snp As DAORecordset
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snp)) = 0 Then
            If Not snp.EOF Then
                ProcuraGrauInstrucao = snp.Fields("dsOcorrencia").Value
            End If
            snp.Close()
        End If
    End Function

    ''' <summary>
    ''' Queries glbDatabase rather than the company database used by the other lookups. It returns
    ''' the description and nrCiclo joined by "@", or an empty string when no row matches.
    ''' </summary>
    Function ProcuraEventoOcorrencia(ByVal cdEvento As Object, ByVal cdOcorrencia As Object) As String
        ProcuraEventoOcorrencia = ""

        glbSQL = "SELECT * FROM EventoOcorrencia WHERE cdEvento = " & cdEvento & " AND cdOcorrencia = " & cdOcorrencia

        Dim snp As DAORecordset
        ' Same success test as in VerificaRegime: the block runs only when supCreateRecordset
        ' returns -1.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snp)) = 0 Then
            If Not snp.EOF Then
                ProcuraEventoOcorrencia = snp.Fields("dsOcorrencia").Value & "@" & snp.Fields("nrCiclo").Value
            End If

            snp.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns a Short in which True is -1 and False is 0. It configures and opens the common
    ''' dialog cmd and reopens it until the chosen name contains pDefaultExt or the user cancels.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
        Seleciona_Arquivo = True

SELECIONA_ABRIR:
        '****************************************************************************************************
        '* Rotina....: SELECIONA_ABRIR()																	*
        '* Data......: 05/05/04																				*
        '* ALTERADO..:																						*
        '*																									*
        '* Objetivo..: Abrir tela sainida de diretório com opção de ABRIR.							        *
        '****************************************************************************************************

        On Error Resume Next
        ' With CancelError set, pressing Cancel raises an error. On Error Resume Next turns that
        ' error into Err.Number, which is checked after the dialog closes.
        cmd.CancelError = True
        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter

        ' The dialog starts in a company folder whose code is padded to four digits, so code 7
        ' gives "\0007".
        cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")

        ' Assigning Action opens the dialog: 1 shows Open and 2 shows Save As.
        cmd.Action = pAction

        If Err.Number <> 0 Then
            Seleciona_Arquivo = False
            Exit Function
        End If
        If cmd.FileName = "" Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Seleciona_Arquivo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Seleciona_Arquivo = False
            Exit Function
        End If

        ' The extension is matched anywhere in the name, ignoring case. For example, "arq.txt.bak"
        ' passes for "txt".
        If Not (InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) > 0) Then
            supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt)
            ' Jumps back to reconfigure and reopen the dialog after the warning.
            GoTo SELECIONA_ABRIR
        End If

        On Error Resume Next
        ' For Action values above 1, the selected file must already exist.
        If pAction > 1 Then
            If Dir6(cmd.FileName) = "" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object Seleciona_Arquivo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Seleciona_Arquivo = False
                Exit Function
            End If
        End If

        ' Records the process's current directory and its first two characters (the drive, such as
        ' "C:") for the Enter handler.
        locDrive = Strings.Left(CurDir6(), 2)
        LocNmDiretorio = CurDir6()
    End Function

    ''' <summary>
    ''' Clears the field when neither export checkbox is ticked. Otherwise it proposes a default
    ''' name, with the server register taking precedence over remuneration.
    ''' </summary>
    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
        Try
            If chkCadServidor.Value = False And chkRemuneracao.Value = False Then
                txtNMArquivo.Text = ""

            Else
                If locTxtNomeArq = "" Then
                    If chkCadServidor.Value <> 0 Then
                        locTxtNomeArq = "SicapSer.TXT"
                    ElseIf chkRemuneracao.Value <> 0 Then
                        locTxtNomeArq = "SicapRem.TXT"
                    End If
                End If

                If InStr(1, locTxtNomeArq, "Sicap", CompareMethod.Text) <= 0 Then
                    txtNMArquivo.Text = ""
                End If

                ' Case-insensitive test, so a name that already ends in ".TXT" is left unchanged.
                If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                    locTxtNomeArq += ".txt"
                End If

                ' Falls back to the process's current directory when no folder has been chosen
                ' yet.
                If LocNmDiretorio = "" Then
                    LocNmDiretorio = CurDir6()
                End If

                ' Avoids a doubled backslash when the folder already ends with one.
                If Strings.Right(LocNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' KeyAscii is passed ByRef, so setting it to 0 discards the keystroke.
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        'Supoe-se que cada caractere independentemente de ser maiúsculo/minúsculo/acentuado
        'estará entre 0 (zero) até 127, segundo tabela ASCII

        'BACKSPACE, TAB, ponto (.), números de 0 a 9, dois pontos (:), 'A' até 'Z', '\', 'a' até 'x'

        Try
            Select Case KeyAscii
                Case 8, 9, 46, 48 To 58, 65 To 90, 92, 97 To 120
                'Permite Digitar --> backspace, tab, ponto, números de 0 a 9,
                '':'', letras maiúsculas de A à Z, minúsculas de a à x e '\'
                Case Else
                    KeyAscii = 0
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            'UPGRADE_NOTE: Exit Sub foi atualizada para Exit Sub. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Validates the typed path, splits it into folder and file name, and enables "Gera" only when
    ''' both pass.
    ''' </summary>
    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Try
            If Not supValidaCampo(txtNMArquivo) Then Exit Sub
            If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub

            ' Case-insensitive test, so ".TXT" counts as present.
            If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtNMArquivo.Text += ".txt"
            End If

            ' A single space marks "no backslash found". Text without a backslash leaves both
            ' values as a space.
            LocNmDiretorio = " "
            locNmArquivo = " "
            With txtNMArquivo
                ' InStr from x finds the first backslash at or after x. Scanning x backwards
                ' therefore stops at the last backslash. For example, "C:\dados\SicapSer.txt"
                ' splits into "C:\dados\" and "SicapSer.txt".
                For x = Len6(.Text) To 1 Step -1
                    If InStr(x, .Text, "\", CompareMethod.Text) > 0 Then
                        LocNmDiretorio = Mid(.Text, 1, InStr(x, .Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(.Text, Len6(LocNmDiretorio) + 1, Len6(.Text))
                        Exit For
                    End If
                Next

                If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                    locNmArquivo += ".txt"
                End If

                ' A name of fewer than 5 characters has nothing before ".txt". For example,
                ' "C:\dados\" becomes "C:\dados\.txt", which leaves ".txt" of length 4 and is
                ' rejected.
                If Len6(locNmArquivo) < 5 Then
                    supSMsgBox("nome arquivo não informado.")
                    supVoltaCampo(txtNMArquivo)
                    'UPGRADE_NOTE: Exit Sub foi atualizada para Exit Sub. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
                    Exit Sub
                End If

                ' Dir6 with the Directory attribute returns an empty string when the folder does
                ' not exist.
                If Dir6(LocNmDiretorio, FileAttribute.Directory) = "" Then
                    supSMsgBox("O caminho informado é inválido.")
                    supVoltaCampo(txtNMArquivo)
                    'UPGRADE_NOTE: Exit Sub foi atualizada para Exit Sub. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
                    Exit Sub
                End If

                ' Kept so that the Enter handler rebuilds the same name the next time the field
                ' gains focus.
                locTxtNomeArq = locNmArquivo
            End With

            sbbButtonBar.ButtonEnabled("Gera") = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
        'UPGRADE_NOTE: Exit Sub foi atualizada para Exit Sub. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns -1 only when the competence check passes and a calculation type is filled in. It
    ''' also sets locDtCompetencia to the first day of the typed month, so the masked "MM/AAAA"
    ''' becomes "01/MM/AAAA".
    ''' </summary>
    Private Function ValidaTela() As Short

        ValidaTela = 0

        ' Continues only when the result of ConsisteData differs from the value held in
        ' LocTemErro.
        If Not (LocTemErro = ConsisteData("MskDtCompetencia")) Then
            If supCampoPreenchido(cboTipoCalculo) Then
                locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)
                ValidaTela = -1
            End If
        End If

    End Function

End Class
