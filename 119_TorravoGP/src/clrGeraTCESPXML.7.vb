' Drives a screen that generates XML files on political agents (fixation, concession of
' adjustments and remuneration) from payroll data, with AUDESP-prefixed default file names.
' Form_Load reads the company, municipality and document-nature codes and fills the defaults. The
' selection dialog and the clear action set the competence year from the selection's end date and
' the exercise as that year plus one. Grava validates the inputs, splits the typed path into
' directory and file name, and runs the chosen generators in order, polling the shared loccancela
' flag between them. Every exit path resets the form and re-enables the button bar.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.Componentes
Imports System.Windows.Forms
Imports SULib6.Componentes
Imports VBLibrary
Imports VBLibrary.ControlConstants

Partial Public Class clrGeraTCESPXML
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared across the screen: Form_Load seeds its dtAte, cmdSeleciona_Click
    ''' lets the user change it, and sbbButtonBar_Limpa derives the competence year from it.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' File-name part of the output path, built with a length of 11; Grava fills it by splitting
    ''' txtNMArquivoIntegracao.
    ''' </summary>
    Dim LocNmArquivo As New VB6FixedString(11)

    Public WithEvents ChkPrimeiraVez As SUControls.ISUCheckBox

    Public WithEvents optConcessao As SUControls.ISUOptionButton
    Public WithEvents optFixacao As SUControls.ISUOptionButton
    Public WithEvents optRemuneracao As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lblNaturezaDocto As SUControls.ISULabel


    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    Public Sub sbbButtonBar_Grava()
        Try


            If Not supCampoPreenchido(mskExercicio) Then
                Exit Sub
            End If

            ' The competence mask supplies month and year, so prefixing "01/" gives the first day
            ' of that month.
            locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)


            ' At least one of the three output options must be chosen before any further check
            ' runs.
            If Not optFixacao.Value And Not optConcessao.Value And Not optRemuneracao.Value Then
                supSMsgBox("Seleciona uma opção de arquivo para geração.", vbExclamation)
                supVoltaCampo(optFixacao)
                Exit Sub
            End If

            If Not funVerificaDEPARAAgentesPoliticos() Then
                supSMsgBox("Existe agente político sem relacionamento no DE/PARA, processo cancelado!", vbExclamation)
                Exit Sub
            End If

            If cboEntidade.ListCount = 0 Then
                supSMsgBox("Não existe Entidade cadastrada, processo cancelado!", vbExclamation)
                Exit Sub
            End If


            If Not supCampoPreenchido(txtNMArquivoIntegracao) Then
                Exit Sub
            End If

            Dim cont As Int16

            ' The match ignores case, so a name already ending in ".xml" is left alone; otherwise
            ' ".XML" is appended.
            If InStr(1, txtNMArquivoIntegracao.Text, ".XML", CompareMethod.Text) <= 0 Then
                txtNMArquivoIntegracao.Text = txtNMArquivoIntegracao.Text & ".XML"
            End If

            ' Both parts are reset so that a path without any backslash leaves a blank directory,
            ' which the check further down rejects.
            LocNmDiretorio = " "
            LocNmArquivo.Value = " "


            ' Scanning from the end, InStr(cont, …) first succeeds at the position of the last
            ' backslash. For "C:\Dados\0001\ARQ.XML" (21 chars), cont 21 down to 14 finds position
            ' 14, giving directory "C:\Dados\0001\" and file "ARQ.XML".
            For cont = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
                If InStr(cont, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                    LocNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(cont, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                    LocNmArquivo.Value = Mid(txtNMArquivoIntegracao.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivoIntegracao.Text))
                    Exit For
                End If
            Next cont

            If Trim(txtNMArquivoIntegracao.Text) = "" Then
                For cont = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
                    If InStr(cont, txtNMArquivoIntegracao.Text, ".", CompareMethod.Text) > 0 Then
                        LocNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(cont, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                        LocNmArquivo.Value = Mid(txtNMArquivoIntegracao.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivoIntegracao.Text))
                        Exit For
                    End If
                Next cont

            End If

            If InStr(1, LocNmArquivo.Value, ".XML", CompareMethod.Text) <= 0 Then
                LocNmArquivo.Value = LocNmArquivo.Value & ".XML"
            End If

            ' A name shorter than five characters cannot hold anything besides the ".XML"
            ' extension.
            If Len6(LocNmArquivo.Value) < 5 Then
                supSMsgBox("Nome do arquivo não informado!", VB6MsgBoxStyle.Critical)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If


            If Trim(LocNmDiretorio) = "" Then
                supSMsgBox("O caminho informado é inválido.", VB6MsgBoxStyle.Critical)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If

            ' Dir6 with vbDirectory returns an empty string when the directory does not exist.
            If Dir6(LocNmDiretorio, vbDirectory) = "" Then
                supSMsgBox("O caminho informado é inválido.", VB6MsgBoxStyle.Critical)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If

            ' Before generation starts, the notice panel and the cancel button are shown and the
            ' Gera, Seleciona and Limpa buttons are disabled. This leaves cancel as the only
            ' action while the files are written.
            pnlAviso.Caption = "Aguarde... Gerando Arquivo "
            pnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            supVoltaCampo(cmdCancelaProcesso)
            sbbButtonBar.Buttons("Gera").Enabled = False
            sbbButtonBar.Buttons("Seleciona").Enabled = False
            sbbButtonBar.Buttons("Limpa").Enabled = False
            supVoltaCampo(cmdCancelaProcesso)

            ' Shared cancel flag, cleared here and read after each generator. When a generator
            ' fails because of a cancel, the error message is suppressed and the later stages are
            ' skipped.
            loccancela = False

            ' The stages run in a fixed order: fixation, then concession, then remuneration. Each
            ' runs only if its option is set and no earlier stage was cancelled.
            If optFixacao.Value Then
                pnlAviso.Caption = "Aguarde... Gerando Arquivo Fixação Agentes Políticos."
                If Not GeraArquivoFixacaoXML() Then
                    If Not loccancela Then
                        supSMsgBox("Ocorreu erro na geração de fixação!" & Chr(13) & "Processo cancelado!", vbExclamation)
                        ' A failure that is not a cancel jumps to the common exit, so the later
                        ' stages never run.
                        GoTo GeraArquivoSaida
                    End If
                End If
            End If


            If Not loccancela = True Then
                If optConcessao.Value Then
                    pnlAviso.Caption = "Aguarde... Gerando Arquivo Concessão na Remuneração Agentes Políticos."
                    If Not GeraArquivoConcessaoReajustesXML() Then
                        If Not loccancela Then
                            supSMsgBox("Ocorreu erro na geração de fixação!" & Chr(13) & "Processo cancelado!", vbExclamation)
                            GoTo GeraArquivoSaida
                        End If
                    End If
                End If
            End If

            If Not loccancela = True Then

                If optRemuneracao.Value Then
                    pnlAviso.Caption = "Aguarde... Gerando Arquivo Remuneração Agentes Políticos."
                    If Not GeraArquivoRemuneracaoXML() Then
                        If Not loccancela Then
                            supSMsgBox("Ocorreu erro na geração de fixação!" & Chr(13) & "Processo cancelado!", vbExclamation)
                            GoTo GeraArquivoSaida
                        End If
                    End If
                End If

            End If


            ' Only a run that was not cancelled reports completion; it then falls through to the
            ' common exit below.
            If Not loccancela Then
                supSMsgBox("Processo concluído.", VB6MsgBoxStyle.Exclamation)
                locUltimoGerado = ""
                sbbButtonBar.Buttons("Gera").Enabled = True
                sbbButtonBar.Buttons("Seleciona").Enabled = True
                sbbButtonBar.Buttons("Limpa").Enabled = True

                pnlAviso.Caption = ""
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
                Call sbbButtonBar_Limpa()

            End If

' Common exit, reached by GoTo, by cancel and by success: it clears the form, closes snpProcesso
' when a selection was made, and re-enables the buttons.
GeraArquivoSaida:

            Call sbbButtonBar_Limpa()

            If locSelecionou Then

                snpProcesso.Close()

            End If

            sbbButtonBar.Buttons("Gera").Enabled = True
            sbbButtonBar.Buttons("Seleciona").Enabled = True
            sbbButtonBar.Buttons("Limpa").Enabled = True
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen to its initial state. The competence year comes from the selection's end
    ''' date and the exercise is that year plus one, so an end date in year Y gives competence Y and
    ''' exercise Y+1. The three default names then become e.g. "AUDESP_FIXACAOREMUNERACAO_AP_" &amp;
    ''' (Y+1) &amp; "_A".
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "yyyy")
            ' CDbl turns the four-digit year text into a number so that adding 1 is arithmetic
            ' rather than string concatenation.
            mskExercicio.Text = CDbl(mskdtCompetencia.Text) + 1
            mskdtCompetencia.Enabled = False

            Call carregaTpCalculo()

            cboFormaFixacao.ListIndex = 0

            pnlAviso.Caption = ""

            ' These default names embed the exercise year. txtNMArquivoIntegracao_Enter reads them
            ' when proposing a path, so they must be rebuilt whenever mskExercicio changes.
            locTxtNomeArqFixacao = "AUDESP_FIXACAOREMUNERACAO_AP_" & mskExercicio.Text & "_A"
            locTxtNomeArqFixacaoConcessao = "AUDESP_CONCESSAOREAJUSTE_AP_" & mskExercicio.Text & "_A"
            locTxtNomeArqFixacaoRemuneracao = "AUDESP_REMUNERACAO_AP_" & mskExercicio.Text & "_A"

            optFixacao.Value = False
            optConcessao.Value = False
            optRemuneracao.Value = False

            txtNMArquivoIntegracao.Clear()

            ' The selection frame and the fixation-form fields are disabled on every reset.
            fraSelecao.Enabled = False
            optTodos.Enabled = False
            optNovas.Enabled = False

            lblFormaFixacao.Enabled = False
            cboFormaFixacao.Enabled = False

            supVoltaCampo(mskExercicio)
        Catch e As Exception
            supTrataErro(Err)
        End Try

    End Sub


    ''' <summary>
    ''' Configures the employee selection with "S"/"N" flags (include dismissed, show function) and
    ''' opens the selection form. It then takes the chosen end date as the competence date, with the
    ''' exercise one year later, and rebuilds the default file names.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.dtDe = "N"

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Read after Show returns, so these values reflect whatever the user confirmed in the
            ' selection form.
            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "yyyy")
            locDtCompetencia = dadosSelecaoFuncionario.dtAte
            mskExercicio.Text = CDbl(mskdtCompetencia.Text) + 1

            locTxtNomeArqFixacao = "AUDESP_FIXACAOREMUNERACAO_AP_" & mskExercicio.Text & "_A"
            locTxtNomeArqFixacaoConcessao = "AUDESP_CONCESSAOREAJUSTE_AP_" & mskExercicio.Text & "_A"
            locTxtNomeArqFixacaoRemuneracao = "AUDESP_REMUNERACAO_AP_" & mskExercicio.Text & "_A"

        Catch e As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Initial load. Unlike Limpa, it sets both competence and exercise to the year of glbDtRef,
    ''' without adding one.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Screen6.MousePointer = 11
            ajustaPropriedadesPadrao(MyBase.Form)


            Call carregaTpCalculo()

            dadosSelecaoFuncionario.dtAte = glbDtRef
            locDtCompetencia = glbDtRef
            mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "yyyy")
            mskExercicio.Text = Format6(CDate6(glbDtRef), "yyyy")

            locTxtNomeArqFixacao = "AUDESP_FIXACAOREMUNERACAO_AP_" & mskExercicio.Text & "_A"
            locTxtNomeArqFixacaoConcessao = "AUDESP_CONCESSAOREAJUSTE_AP_" & mskExercicio.Text & "_A"
            locTxtNomeArqFixacaoRemuneracao = "AUDESP_REMUNERACAO_AP_" & mskExercicio.Text & "_A"

            ' The join links the company to its branch and the branch to its municipality by code
            ' and state; only the first row is used.
            If Not supCreateRecordset("Select Empresa.cdEmpresa, Municipio.cdSiafi from Empresa,Filial, Municipio " & _
                                  " WHERE Filial.cdFilial = Empresa.cdFilial" & _
                                  " AND Filial.cdMunicipio = Municipio.cdMunicipio" & _
                                  " AND Filial.cdUF = Municipio.cdUF", glbNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sulibrary.TipoRecordset.snpContador, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                locCdEmpresa = snpWork("cdEmpresa").Value
                ' Takes six characters starting at the third character of cdSiafi, so "ABCDEFGH"
                ' gives "CDEFGH".
                locCdMunicipio = Mid(snpWork("cdSiafi").Value, 3, 6)
            End If
            snpWork.Close()

            'Busca dados da natureza do documento legal
            locCdNaturezaDocLegalFixacao = 0
            locCdNaturezaDocLegalConcessao = 0
            If Not supCreateRecordset("Select * From TCSPNaturezaDocumentoLegal ", glbNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sulibrary.TipoRecordset.snpContador, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                locCdNaturezaDocLegalFixacao = snpWork("cdNaturezaFixacao").Value
                locCdNaturezaDocLegalConcessao = snpWork("cdNaturezaConcessao").Value
            End If
            snpWork.Close()

            ' Font weight is only changed in the desktop environment, through late binding on the
            ' controls.
            If supAmbienteDesktop() Then
                CObj(cboTipoCalculo).FontBold = False
                CObj(cboEntidade).FontBold = False
                CObj(cboFormaFixacao).FontBold = False
                CObj(lblNaturezaDocto).FontBold = False
            End If

            cboFormaFixacao.AddItem("1 - Em espécie")
            cboFormaFixacao.AddItem("2 - Percentual do subsídio do Deputado Estadual")
            cboFormaFixacao.AddItem("3 - Outros")
            cboFormaFixacao.ListIndex = 0

            Screen6.MousePointer = 0

        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the common file dialog in a loop until the chosen name contains pDefaultExt; each
    ''' mismatch shows a warning and reopens the dialog. The result starts at -1, and the function
    ''' returns 0 (False) on a dialog error or cancel (CancelError is True), on an empty name, or,
    ''' for pAction above 1, when the file does not exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, _
                                            ByVal pFilename, ByVal pDialogTitle, _
                                            ByVal pFilterIndex, ByVal pFilter, _
                                            ByVal pAction) As Int16

        Seleciona_Arquivo = -1

        Do
            On Error Resume Next
            cmd.CancelError = True

            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt

            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            ' The dialog starts in the database path plus the company code padded to four digits,
            ' e.g. company 7 gives "…\0007".
            cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")
            cmd.Action = pAction
            If Not Err.Number = 0 Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            If cmd.FileName = "" Then
                Seleciona_Arquivo = False
                Exit Function

            End If

            ' Only the presence of the extension text is tested, case-insensitively, not its
            ' position in the name.
            If InStr(1, cmd.FileName, pDefaultExt, vbTextCompare) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)

            Else

                Exit Do

            End If
        Loop

        On Error Resume Next
        If pAction > 1 Then
            If Dir6(cmd.FileName) = "" Then
                Seleciona_Arquivo = False
            End If

        End If

    End Function



    ''' <summary>
    ''' Resolves locTpCalculo from the description shown in cboTipoCalculo. Single quotes are
    ''' doubled so the text stays a valid SQL literal, and the code falls back to 9 when no row
    ''' matches.
    ''' </summary>
    Private Sub TesteTpCalculo()
        Try
            Dim SnpTpCalculo As DAORecordset
            If Not supCreateRecordset("select * from TipoCalculo " & _
                                  "where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'" & _
                                  " ORDER BY cdTipoCalculo ", glbNenhum, glbDatabase, glbDataBaseODBC, 2, sulibrary.glbPlataforma, SnpTpCalculo) Then
                Exit Sub
            End If
            If SnpTpCalculo.EOF = False Then
                locTpCalculo = SnpTpCalculo("cdTipoCalculo").Value
            Else
                locTpCalculo = 9
            End If

            SnpTpCalculo.Close()
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' Proposes a default path only while the box is empty: database path, four-digit company code,
    ''' the name for the selected option, then ".XML". A trailing backslash on glbPathDatabase is
    ''' detected so the separator is not doubled. With no option selected, the name part is empty.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Enter()
        Try
            Dim arqImportar As String

            If optFixacao.Value Then
                arqImportar = locTxtNomeArqFixacao
            ElseIf optConcessao.Value Then
                arqImportar = locTxtNomeArqFixacaoConcessao
            ElseIf optRemuneracao.Value Then
                arqImportar = locTxtNomeArqFixacaoRemuneracao
            End If

            If txtNMArquivoIntegracao.Text = "" Then
                If Right(glbPathDatabase, 1) = "\" Then
                    txtNMArquivoIntegracao.Text = glbPathDatabase & Format6(glbCdEmpresa, "0000") & "\" & Trim(arqImportar) & ".XML"
                Else
                    txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000") & "\" & Trim(arqImportar) & ".XML"
                End If
            End If
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Whitelists keys: backspace, tab, '.', digits, ':', letters of either case and '\'. Any other
    ''' key is zeroed and so discarded, which also rejects characters such as '_' or spaces typed by
    ''' hand.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Int16)
        Try
            Select Case KeyAscii
                Case 8, 9, 46
                Case 48 To 57
                Case 58
                Case 65 To 90
                Case Asc("\")
                Case 97 To 122
                Case Else
                    KeyAscii = 0
            End Select

        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the field, runs the generic validation first and then the required-field check;
    ''' nothing else is done here.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()
        Try
            If Not supValidaCampo(txtNMArquivoIntegracao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNMArquivoIntegracao) Then
                Exit Sub
            End If

        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the contract had any remuneration of the given verb type and calculation
    ''' type in the competence year. It sums LeituraFicha over months 1 to 13, each passed as
    ''' "01/MM/" plus the competence year. The result is True only when the total is strictly
    ''' positive; any exception yields False.
    ''' </summary>
    Private Function funFuncionarioTeveRemuneracao(parcdMatricula As Integer, parsqContrato As Short, partpVerba As Object, parTipoCalculoRemuneracao As String) As Boolean

        Dim locTeveRemuneracao As Boolean
        Dim locTotalDecimoTerceio As Decimal
        Dim locMesFicha As Int16
        Dim locCompFicha As String
        Dim locSqContrato As Short

        Try

            locTeveRemuneracao = False
            locTotalDecimoTerceio = 0
            locCompFicha = ""
            locSqContrato = parsqContrato
            Dim locTpVerba = partpVerba
            Dim locTipoCalculoRemuneracao = parTipoCalculoRemuneracao
            locMesFicha = 0

            ' Month 13 is included, so the sum covers thirteen records per year;
            ' locTotalDecimoTerceio accumulates the sum for every month, not just the thirteenth.
            For locMesFicha = 1 To 13

                locCompFicha = "01/" & Format6(locMesFicha, "00") & "/" & mskdtCompetencia.Text

                locTotalDecimoTerceio = locTotalDecimoTerceio + LeituraFicha(parcdMatricula, locSqContrato, locTpVerba, locTipoCalculoRemuneracao, locCompFicha)

            Next

            If locTotalDecimoTerceio > 0 Then
                locTeveRemuneracao = True
            End If

        Catch
            locTeveRemuneracao = False
        End Try

        Return locTeveRemuneracao

    End Function
End Class
