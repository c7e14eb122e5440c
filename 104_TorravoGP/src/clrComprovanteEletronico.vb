' Exports, for a chosen base year and employee selection, one XML file and one PDF report per
' person into a chosen folder. Form_Load disables Gera, and the first paint calls
' sbbButtonBar_Limpa to fill in default values. Seleciona opens the employee selection dialog,
' copies its start year into the base year field and enables Gera. cmdGera_Click then runs two
' passes, each with its own query. Both queries filter on dadosSelecaoFuncionario through
' funSQLSelecao, and that object keeps its state between calls.
Imports GPForms.ModuleMain
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Global
Imports System
Imports GPForms

Imports SULibrary

Imports Microsoft.VisualBasic.DateAndTime
Imports SUControls
Imports System.Xml

Imports System.Windows.Forms


Public Class clrComprovanteEletronico
    Inherits SUControlador

    ''' <summary>
    ''' Selection filter shared by cmdSeleciona_Click, which fills it through the dialog, and by
    ''' both queries in cmdGera_Click. sbbButtonBar_Limpa seeds its dtDe.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so that only the first paint resets
    ''' the form.
    ''' </summary>
    Private glfIdPrimeiraVez As Boolean
#Region "Construtor"
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
#End Region

#Region "Propriedade(s)"
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskAnoBase As ISUMask
    Public WithEvents txtPSTDestino As ISUMask

#End Region

#Region "Método(s)"

    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)
            ' Gera stays disabled until a selection has been made through Seleciona.
            sbbButtonBar.Buttons("Gera").Enabled = False
            glfIdPrimeiraVez = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' Paint can fire many times, so the flag limits the reset to the first call.
            If glfIdPrimeiraVez = True Then
                glfIdPrimeiraVez = False
                sbbButtonBar_Limpa()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' If the reference date falls in the current year, the previous year is used. For
            ' example, glbDtRef in 2024 with Now in 2024 gives "2023". An earlier reference year
            ' is used as it is. A later one leaves the field unchanged.
            If Year(glbDtRef) = Year(Now()) Then
                mskAnoBase.Text = Format(Now(), "yyyy") - 1
            ElseIf Year(glbDtRef) < Year(Now()) Then
                mskAnoBase.Text = Format(glbDtRef, "yyyy")
            End If
            ' Seeds the selection's start date with January 1 of the base year just shown.
            dadosSelecaoFuncionario.dtDe = "01/01/" & mskAnoBase.Text

            ' The destination defaults to the folder of the INI path, taken up to but not
            ' including the last backslash. For example, "C:\App\cfg.ini" gives "C:\App". A path
            ' with no backslash gives a length of -1, which Left rejects, so the error handler
            ' runs.
            txtPSTDestino.Text = Left(glbCaminhoArquivoINI, (InStrRev(glbCaminhoArquivoINI, "\", -1, CompareMethod.Text)) - 1)
            txtPSTDestino.Enabled = True

            supVoltaCampo(txtPSTDestino)

            ' Gera is disabled again after a reset, so a new selection is needed before
            ' generating.
            sbbButtonBar.Buttons.Item("Gera").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            ' Button names other than these two are ignored.
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
                Case "Gera"
                    Call cmdGera_Click()
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPSTDestino_ButtonClick()
        Dim strPasta As String = ""
        Try
            strPasta = funPosicionaRetornaPasta("Selecione a pasta desejada:", txtPSTDestino.Text)
            ' A cancelled dialog returns an empty string, which keeps the current folder.
            If Trim(strPasta) <> "" Then
                txtPSTDestino.Text = strPasta
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdGera_Click()
        Dim strNomeArquivo As String = ""
        Dim strNmArquivo2 As String = ""
        Dim dblCPF As Double = 0
        Dim dblProgress As Double
        Dim rec As DAORecordset = Nothing
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The bar and the folder field are locked during generation. Each exit path below
            ' re-enables the bar.
            sbbButtonBar.Enabled = False
            txtPSTDestino.Enabled = False
            InstanciaProgressoCria("Processando", 0, False, "Selecionando dados", "", "", "", False)

            ' First pass: each person's stored XML, converted to varchar(8000) with style 1,
            ' limited to the company, the base year, cdArquivo 1 and employees matching the
            ' selection.
            If Not supCreateRecordset("SELECT convert(varchar(8000),wcr.XML,1) as XML, p.nrCPF, p.nmPessoa" &
            " FROM WEB_COMPROVANTE_RENDIMENTOS_XML wcr " &
            " JOIN Pessoa p on (wcr.cdPessoa=p.cdPessoa) " &
            " WHERE wcr.cdEmpresa = " & CInt(glbCdEmpresa) &
            " AND wcr.nrAnoBase = " & Val(mskAnoBase.Text) &
            " AND wcr.cdArquivo = 1 " &
            " AND wcr.cdPessoa in ( " _
            & " SELECT Funcionario.cdPessoa from Funcionario " _
            & " WHERE Funcionario.cdPessoa <> '' " _
            & funSQLSelecao("Funcionario", dadosSelecaoFuncionario) & ")" &
            " ORDER BY p.nrCPF ",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, rec) Then

                InstanciaProgressoDestroi()

                sbbButtonBar.Enabled = True
                If supAmbienteDesktop() Then
                    Form.SetFocus()
                End If
                Exit Sub
            End If
            InstanciaProgressoDestroi()

            ' No rows means nothing to generate. The Finally block closes rec again.
            If rec.EOF = True Then

                rec.Close()

                supSMsgBox("Não existem dados para o Ano Base informado.", vbOKOnly + vbExclamation)

                sbbButtonBar.Enabled = True
                If supAmbienteDesktop() Then
                    Form.SetFocus()
                End If
                Exit Sub
            End If

            InstanciaProgressoCria("Processando", 0, True, "", "", "", "", True)

            dblProgress = 0
            Do While Not rec.EOF
                DoEvents6()

                ' Cancellation is checked only while the progress bar is visible.
                If glbInstanciaProgresso.BarraProgressoVisivel Then
                    If glbInstanciaProgresso.Cancelado Then

                        rec.Close()

                        InstanciaProgressoDestroi()

                        sbbButtonBar.Enabled = True

                        If supAmbienteDesktop() Then
                            Form.SetFocus()
                        End If
                        Exit Sub

                    End If
                End If

                Dim xmlDoc As New XmlDocument

                ' Builds the name from the person, the company code padded to 4 digits, the CPF
                ' padded to 11 digits and the year. For example, company 7, CPF 12345678901 and
                ' year 2023 give "\Name_0007_12345678901_Rendimentos_2023.xml". The leading
                ' backslash joins it to the folder, which has no trailing one.
                strNomeArquivo = "\" & rec("NmPessoa").Value & "_" & Format(glbCdEmpresa, StrDup(4, "0")) &
                 "_" & Format(rec("nrCPF").Value, StrDup(11, "0")) & "_Rendimentos_" & mskAnoBase.Text & ".xml"

                xmlDoc.TryLoadXml(CStr(rec("XML").Value))
                xmlDoc.Save(txtPSTDestino.Text & strNomeArquivo)

                ' Adds an equal share of 100 per row. For example, 4 rows add 25 each and reach
                ' 100 on the last.
                dblProgress = dblProgress + (100 / rec.RecordCount)
                InstanciaProgressoAtualiza(, "Gerando arquivos XML", , , dblProgress)
                rec.MoveNext()
            Loop
            InstanciaProgressoDestroi()

            InstanciaProgressoCria("Processando", 0, False, "Selecionando dados", "", "", "", False)

            ' Second pass: every stored text line for each selected person. ultimoRegistro is the
            ' person's highest sqRegistro, computed over all of that person's rows in the table.
            ' Sorting by CPF and then sqRegistro keeps each person's lines together and in order.
            If Not supCreateRecordset("SELECT wcr.*, p.nrCPF, " &
            " p.nmPessoa, " &
            " (SELECT MAX(wcr2.sqRegistro) " &
            " FROM WEB_COMPROVANTE_RENDIMENTOS wcr2 " &
            " WHERE wcr2.cdPessoa=wcr.cdPessoa) as ultimoRegistro " &
            " FROM WEB_COMPROVANTE_RENDIMENTOS wcr " &
            " JOIN Pessoa p on (wcr.cdPessoa=p.cdPessoa) " &
            " WHERE wcr.cdEmpresa = " & CInt(glbCdEmpresa) &
            " AND nrAnoBase = " & Val(mskAnoBase.Text) &
            " AND wcr.cdPessoa in ( " _
            & " SELECT Funcionario.cdPessoa from Funcionario " _
            & " WHERE Funcionario.cdPessoa <> '' " _
            & funSQLSelecao("Funcionario", dadosSelecaoFuncionario) & ")" &
            " ORDER BY p.nrCPF, wcr.sqRegistro",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, rec) Then

                InstanciaProgressoDestroi()

                sbbButtonBar.Enabled = True
                If supAmbienteDesktop() Then
                    Form.SetFocus()
                End If
                Exit Sub
            End If
            InstanciaProgressoDestroi()

            If rec.EOF = False Then

                Dim objConfigRelatorio As New SULibrary.clsConfiguracaoRelatorio
                ' Reports are written as PDF files into the destination folder and are not opened
                ' after generation.
                objConfigRelatorio.SaidaPadrao = SULibrary.enuTipoSaidaImpressao.Arquivo_PDF

                objConfigRelatorio.AbrirDocumentoPDFAposGerar = False
                objConfigRelatorio.EnderecoArquivo = txtPSTDestino.Text
                objConfigRelatorio.EspacosMargemEsquerda = 2
                objConfigRelatorio.LinhasMargemSuperior = 1
                dblProgress = 0
                InstanciaProgressoCria("Processando", 0, True, "Gerando arquivos PDF", "", "", "", True)
                ' The progress bar counts rows against RecordCount through IncrementProcess.
                glbInstanciaProgresso.MaxProcessValue = rec.RecordCount
                Do While rec.EOF = False
                    DoEvents6()
                    If glbInstanciaProgresso.BarraProgressoVisivel Then
                        If glbInstanciaProgresso.Cancelado Then

                            SULibrary.modSUPRINT.supFinalizaRelatorio(objConfigRelatorio)

                            rec.Close()

                            InstanciaProgressoDestroi()

                            sbbButtonBar.Enabled = True

                            If supAmbienteDesktop() Then
                                Form.SetFocus()
                            End If
                            Exit Sub

                        End If
                    End If

                    ' A new CPF starts a new report, named like the XML file but without an
                    ' extension. dblCPF starts at 0, so the first row always opens a report unless
                    ' its CPF is 0.
                    If rec("nrCPF").Value <> dblCPF Then
                        dblCPF = rec("nrCPF").Value
                        objConfigRelatorio.NomeArquivo = rec("NmPessoa").Value & "_" & Format(glbCdEmpresa, StrDup(4, "0")) &
                        "_" & Format(rec("nrCPF").Value, StrDup(11, "0")) & "_Rendimentos_" & mskAnoBase.Text
                        ' If the report cannot be started, the open report is finalized and the
                        ' whole run stops.
                        If supInicializaRelatorio(146, "<@<SR>@>", objConfigRelatorio) = False Then
                            SULibrary.modSUPRINT.supFinalizaRelatorio(objConfigRelatorio)
                            rec.Close()
                            InstanciaProgressoDestroi()
                            sbbButtonBar.Enabled = True
                            If supAmbienteDesktop() Then
                                Form.SetFocus()
                            End If
                            Exit Sub
                        End If
                    End If
                    ' Each dsLinha is placed left-aligned ("E") in a 132-character buffer and
                    ' printed as one line.
                    strNmArquivo2 = Space(132)

                    supMontaLinha(strNmArquivo2, rec("dsLinha").Value, 132, "E", 1)
                    supImprimeLinha(strNmArquivo2, "")

                    ' The report is closed when the row matches the person's highest sqRegistro.
                    ' This relies on the sort order of the query.
                    If rec("sqRegistro").Value = rec("ultimoRegistro").Value Then
                        SULibrary.modSUPRINT.supFinalizaRelatorio(objConfigRelatorio)
                    End If


                    Call glbInstanciaProgresso.IncrementProcess()
                    rec.MoveNext()

                Loop
                Call InstanciaProgressoDestroi()
            End If

            supSMsgBox("Arquivos gerados com sucesso.", vbOKOnly + vbInformation)

            ' After both passes, opens the destination folder in Explorer.
            supExecutaShell("Explorer.exe """ & txtPSTDestino.Text & """", SW_SHOWNORMAL)

            sbbButtonBar.Enabled = True
            If supAmbienteDesktop() Then
                Form.SetFocus()
            End If
            ' Resets the form once generation has finished.
            Call supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            sbbButtonBar.Enabled = True
        Finally
            ' Runs on every exit, including paths that already closed rec.
            If Not rec Is Nothing Then
                rec.Close()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()
        Try

            ' Sets "S"/"N" option flags on the selection object before the dialog is shown with
            ' it.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The base year follows the start date picked in the dialog.
            Call subAlimentaDataFiltro()

            sbbButtonBar.Buttons("Gera").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subAlimentaDataFiltro()
        ' Overwrites the base year field with the year of the selection's dtDe.
        mskAnoBase.Text = Format(dadosSelecaoFuncionario.dtDe, "YYYY")
    End Sub

    ''' <summary>
    ''' Opens a folder dialog at start. Any result other than Cancel returns SelectedPath, and
    ''' Cancel returns an empty string.
    ''' </summary>
    Public Function funPosicionaRetornaPasta(ByVal title As String, ByVal start As String) As String
        Dim dlg As New FolderBrowserDialog
        dlg.Description = title
        dlg.SelectedPath = start

        If dlg.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then
            Return dlg.SelectedPath
        End If

        Return String.Empty

    End Function

#End Region

End Class
