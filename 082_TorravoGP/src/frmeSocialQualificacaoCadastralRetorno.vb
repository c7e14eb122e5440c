Imports System.IO
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports GP.Dominio
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model

Partial Public Class frmeSocialQualificacaoCadastralRetorno
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Options object passed to frmSeleciona; the grouped report, BuscaCadastros and the list
    ''' routines read its ordering (inOrdemClass), organogram, totalization and page-jump levels and
    ''' cargo flags whenever lofSelecionou is set.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona
    ''' <summary>
    ''' File name and folder split from txtArquivoRetorno by the Leave handler; the folder keeps its
    ''' trailing backslash so the Enter handler can rebuild the path by plain concatenation, and the
    ''' name alone decides locTipoArquivo.
    ''' </summary>
    Dim locnmArquivo As String
    Dim locnmdir As String
    '-----------
    Dim locTabelaWorkRetorno As String
    ''' <summary>
    ''' Name of the per-contract grouping work table, set by CriaTabelaTemporaria_Quebra with a
    ''' Timer6-based suffix like locTabelaWorkRetorno; BuscaCadastros and ListaSemLotacao join it
    ''' when lofSelecionou is set, and ExcluiTabelaTemporaria drops it by this name.
    ''' </summary>
    Dim locTabelaWorkQuebra As String
    ''' <summary>
    ''' Field separator for the return file, set to a semicolon at the start of every import.
    ''' </summary>
    Dim locSeparador As String
    ''' <summary>
    ''' PROCESSADO or REJEITADO, taken from the file name during import; it changes the meaning of
    ''' cod1 to cod6 in ImprimeDivergencia and appears in the report title. Both generation paths
    ''' blank it before importing.
    ''' </summary>
    Dim locTipoArquivo As String
    ''' <summary>
    ''' Main report recordset opened by BuscaCadastros; the grouped path closes it and then reuses
    ''' the same variable in ListaSemLotacao.
    ''' </summary>
    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Reset to False before each report and after every divergence block.
    ''' </summary>
    Dim locPrimeiraCritica As Boolean


    ''' <summary>
    ''' Line buffer of the report; the code fills it with Space(132) or an empty string and places
    ''' each field with supMontaLinha before printing it.
    ''' </summary>
    Dim locLinha As VB6FixedString
    ''' <summary>
    ''' Deepest lotação level needed for headers: the larger of the selection's totalization and
    ''' page-jump levels. Zero means no lotação grouping.
    ''' </summary>
    Dim locNivelCabecalho As Short

    ''' <summary>
    ''' Lotacao rows of the chosen organogram, limited to locNivelCabecalho and ordered by
    ''' cdLotacao; the grouped loop advances it in step with snpRelatorio.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Stack of open lotação levels: slot 0 is the grand total, slot n holds the lotação currently
    ''' open at level n together with its record count.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open slot in locTabNiveis.
    ''' </summary>
    Dim locIndNivel As Short
    ''' <summary>
    ''' Edit mask of lotação codes for the organogram, used to print codes inside level names.
    ''' </summary>
    Dim locMascara As String
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Length of a lotação code prefix at level locNivelCabecalho; employee and Lotacao codes are
    ''' compared and sorted by this many leading characters.
    ''' </summary>
    Dim locTamanhoMascara As Short
    ''' <summary>
    ''' Cargo of the previous row, used to detect a cargo change.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Counter printed in the cargo total; a total is printed only when it is above zero at a cargo
    ''' change.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Set by the break routines to request a form feed before the next row; cleared once printed
    ''' so two pages are not jumped in a row.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total was printed; tells the row loop to print the new cargo's name, and
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' When set, Imprimir_Totais_Por_Nivel prints one blank line first and clears it; a cargo total
    ''' also clears it.
    ''' </summary>
    Dim locImprimeTotal As Short

    Dim locMatricula As String
    ''' <summary>
    ''' Formatted CPF text shared by the grouped loop and ListaCPFInvalido.
    ''' </summary>
    Dim locformataCPF As String
    ''' <summary>
    ''' Set when the user presses Seleciona and cleared by Form_Load and Limpa; it picks the grouped
    ''' report path and adds grouping columns, joins and sort keys to the queries.
    ''' </summary>
    Dim lofSelecionou As Boolean

    ''' <summary>
    ''' Prints the divergence messages for the current snpRelatorio row, one report line per flagged
    ''' code, using the same placement arguments as the name column. Codes cod1 to cod6 mean
    ''' different checks depending on locTipoArquivo, while cod7 to cod17 are read the same way for
    ''' both file types. cod15 holds text rather than a flag, and cod17 chooses among three guidance
    ''' texts by value. Callers position the recordset on the last row of a CPF group before
    ''' calling.
    ''' </summary>
    Private Sub ImprimeDivergencia()
        'Passa informções do Arquivo para o Relatório

        If locTipoArquivo = "REJEITADO" Then
            ' For a REJEITADO file the first six codes report problems in the format of the
            ' submitted record.
            If snpRelatorio("cod1").Value = 1 Then
                Call supMontaLinha(locLinha, "CPF Inconsistente.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod2").Value = 1 Then
                Call supMontaLinha(locLinha, "NIS Inconsistente.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod3").Value = 1 Then
                Call supMontaLinha(locLinha, "Nome Inconsistente.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod4").Value = 1 Then
                Call supMontaLinha(locLinha, "Data de Nascimento Inconsistente.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod5").Value = 1 Then
                Call supMontaLinha(locLinha, "Separador Inválido.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod6").Value = 1 Then
                Call supMontaLinha(locLinha, "Formatação Inválida.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If
        Else

            ' For a PROCESSADO file the same six columns report validity and registry checks
            ' instead.
            If snpRelatorio("cod1").Value = 1 Then
                Call supMontaLinha(locLinha, "NIS inválido.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod2").Value = 1 Then
                Call supMontaLinha(locLinha, "CPF inválido.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod3").Value = 1 Then
                Call supMontaLinha(locLinha, "Nome inválido.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod4").Value = 1 Then
                Call supMontaLinha(locLinha, "Data de Nascimento inválida.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod5").Value = 1 Then
                Call supMontaLinha(locLinha, "NIS inconsistente.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            If snpRelatorio("cod6").Value = 1 Then
                Call supMontaLinha(locLinha, "Data de Nascimento informada diverge da existente no CNIS.", 103, "E", 28)
                Call supImprimeLinha(locLinha.Value, "")
            End If
        End If

        If snpRelatorio("cod7").Value = 1 Then
            Call supMontaLinha(locLinha, "NIS com óbito no CNIS.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod8").Value = 1 Then
            Call supMontaLinha(locLinha, "CPF informado diverge do existente no CNIS.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod9").Value = 1 Then
            Call supMontaLinha(locLinha, "CPF não preenchido no CNIS.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod10").Value = 1 Then
            Call supMontaLinha(locLinha, "CPF informado não consta no cadastro CPF.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod11").Value = 1 Then
            Call supMontaLinha(locLinha, "CPF informado NULO no cadastro CPF.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod12").Value = 1 Then
            Call supMontaLinha(locLinha, "CPF informado CANCELADO no cadastro CPF.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod13").Value = 1 Then
            Call supMontaLinha(locLinha, "CPF informado SUSPENSO no cadastro CPF.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod14").Value = 1 Then
            Call supMontaLinha(locLinha, "Data de Nascimento informada diverge da existente no cadastro CPF.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        ' cod15 is a text column: any value other than "0" counts as a name divergence, and the
        ' value itself, trimmed, is printed as the returned name.
        If snpRelatorio("cod15").Value <> "0" Then
            Call supMontaLinha(locLinha, "Nome informado diverge do existente no cadastro CPF.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
            Call supMontaLinha(locLinha, "Nome retornado: " & Trim(snpRelatorio("cod15").Value), 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod16").Value = 1 Then
            Call supMontaLinha(locLinha, "Procurar conveniados do RFB. Atualizar o CPF em uma agência do Banco do Brasil, Caixa ou Correios." _
                               , 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod17").Value = 1 Then
            Call supMontaLinha(locLinha, "Atualizar NIS no INSS. Ligar para 135 e agendar o atendimento em uma Agência da Previdência Social." _
                               , 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        ' cod17 is tested by value, so at most one of the three guidance blocks (1, 2 or 3)
        ' prints; value 2 needs two lines.
        If snpRelatorio("cod17").Value = 2 Then
            Call supMontaLinha(locLinha, "Atualizar NIS: Se vinculado à empresa privada procure uma agência da Caixa,", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
            Call supMontaLinha(locLinha, "se vinculado à orgão público procure uma agência do Banco do Brasil.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        If snpRelatorio("cod17").Value = 3 Then
            Call supMontaLinha(locLinha, "Atualizar o cadastro NIS em uma agência do Banco do Brasil.", 103, "E", 28)
            Call supImprimeLinha(locLinha.Value, "")
        End If

        Call supImprimeLinha(locLinha.Value, "")
        Me.locPrimeiraCritica = False

    End Sub


    ''' <summary>
    ''' Builds the report title as a sequence of &lt;@...@&gt; segments (company name with its code,
    ''' report name with file type and filter, reference month, column headings) and opens the
    ''' report through supInicializaRelatorio, returning its result. The column heading matches the
    ''' row layout used by the generators: name first only when a selection was made with order "A",
    ''' CPF first otherwise. It reads locTipoArquivo, so it must run after the import has set it.
    ''' </summary>
    Private Function InicializaRelatorio() As Boolean
        Dim locTitulo As String

        locTitulo = ""
        locTitulo = locTitulo & "<@" & glbNomeEmpresa & " (" & Format6(glbCdEmpresa, "0000") & ")@>"

        ' The filter chosen in cboListar is named in the title; its index has the same 0/1/2
        ' meaning as in BuscaCadastros.
        Select Case cboListar.ListIndex
            Case 0
                locTitulo = locTitulo & "<@Retorno da Qualificação Cadastral (" + locTipoArquivo + ")@>"
            Case 1
                locTitulo = locTitulo & "<@Retorno da Qualificação Cadastral (" + locTipoArquivo + ") Com Divergências@>"
            Case 2
                locTitulo = locTitulo & "<@Retorno da Qualificação Cadastral (" + locTipoArquivo + ") Sem Divergências@>"
        End Select

        locTitulo = locTitulo & "<@" & Format6(glbDtRef, "mm/yyyy") & "@>"

        ' The spacing in these headings follows the row layout passed to supMontaLinha; moving a
        ' column in the row code needs the same change here.
        If Me.lofSelecionou Then
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                locTitulo = locTitulo & "<@Nome                                                         CPF            NIS         Nasc.       Empresa  Matr./Cont.  Admissão@>"
            Else
                locTitulo = locTitulo & "<@CPF            NIS         Nome                                                         Nasc.       Empresa  Matr./Cont.  Admissão@>"
            End If
        Else
            locTitulo = locTitulo & "<@CPF            NIS         Nome                                                         Nasc.       Empresa  Matr./Cont.  Admissão@>"
        End If

        InicializaRelatorio = supInicializaRelatorio(179, locTitulo, Nothing)

    End Function

    Private Sub Form_Click()


    End Sub

    ''' <summary>
    ''' Fills cboListar with the three filters whose positions 0, 1 and 2 drive BuscaCadastros, the
    ''' title and the divergence printing, selects the first, and clears the path fields and the
    ''' selection flag so the next Gera uses the ungrouped report.
    ''' </summary>
    Private Sub Form_Load()
        On Error GoTo LeituraErro

        'Inicia variaveis
        Call ajustaPropriedadesPadrao(Me)
        'Carrega combos
        Me.cboListar.AddItem("Todos os cadastros")
        Me.cboListar.AddItem("Somente os cadastros que retornaram com divergências")
        Me.cboListar.AddItem("Somente os cadastros que retornaram sem divergências")

        Me.cboListar.ListIndex = 0
        Me.txtArquivoRetorno.Text = ""
        locnmdir = ""
        locnmArquivo = ""
        lofSelecionou = False


        sbbButtonBar.ButtonEnabled("Gera") = True

        Exit Sub
LeituraErro:

        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Closes file number 1, the handle the Leave handler uses to test the file; an error, such as
    ''' the file not being open, jumps to the empty handler and is ignored.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        'Fecha os arquivos se estiverem abertos
        On Error GoTo Desaloca_Close
        Call FileClose6(1)

        Exit Sub

Desaloca_Close:
    End Sub

    ''' <summary>
    ''' Dispatches toolbar events. Gera needs a filled path, wraps generation in a progress window
    ''' and picks the grouped path when lofSelecionou is set; Seleciona sets the flag before showing
    ''' the selection form, so it stays set for later runs until Limpa or a reload.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos


        On Error GoTo LeituraErro
        Select Case parEvento
            Case "Gera"

                ' With no path, the stored folder and name are cleared and nothing runs.
                If Not supCampoPreenchido(Me.txtArquivoRetorno) Then
                    locnmdir = ""
                    locnmArquivo = ""
                    Exit Sub
                End If

                Call InstanciaProgressoCria("", 1, False, "Aguarde...", "Processando Arquivo de Retorno", "", "", False)

                If Me.lofSelecionou Then
                    GeraRetorno_com_quebra()
                Else
                    GeraRetorno_sem_quebra()
                End If

                Call InstanciaProgressoDestroi()

            Case "Seleciona"
                Me.lofSelecionou = True
                SelecionaFuncionario()

        End Select

        Exit Sub

LeituraErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Configures the selection options before showing frmSeleciona: dismissed employees excluded,
    ''' lotação grouping enabled, cargo and vínculo grouping disabled, the selection and filter
    ''' guias hidden, and the company's main organogram as the grouping organogram. The values the
    ''' user picks are read later from the same object by GeraRetorno_com_quebra, BuscaCadastros and
    ''' the list routines.
    ''' </summary>
    Private Sub SelecionaFuncionario()
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        dadosSelecaoFuncionario.inOpcaoQuebraLotacaoEnabled = True
        dadosSelecaoFuncionario.inOpcaoQuebraCargoEnabled = False '' Não existe classificação e sim quebra 
        dadosSelecaoFuncionario.inOpcaoQuebraVinculoEnabled = False
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inEscondeGuiaSelecao = True
        dadosSelecaoFuncionario.inEscondeGuiaQuebra = False
        dadosSelecaoFuncionario.inEscondeGuiaClassificacao = False
        dadosSelecaoFuncionario.inEscondeGuiaFiltro = True
        dadosSelecaoFuncionario.inopcaoQuebra = 0

        dadosSelecaoFuncionario.inOrganogramaQuebra = True
        dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal

        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
    End Sub

    ''' <summary>
    ''' Resets the form to its loaded state, including dropping the selection flag so the next Gera
    ''' is ungrouped.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo LeituraErro

        Me.txtArquivoRetorno.Text = ""
        locnmArquivo = ""
        locnmdir = ""

        Me.cboListar.ListIndex = 0

        Me.sbbButtonBar.ButtonEnabled("Gera") = True
        Call supVoltaCampo(txtArquivoRetorno)
        lofSelecionou = False

        Exit Sub

LeituraErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' When Leave stored a folder (it ends with a backslash), the full path is put back into the
    ''' field on entry.
    ''' </summary>
    Private Sub txtArquivoRetorno_Enter() Handles txtArquivoRetorno.Enter
        On Error GoTo LeituraErro

        If Strings.Right(locnmdir, 1) = "\" Then
            Me.txtArquivoRetorno.Text = locnmdir & locnmArquivo
        End If

        Exit Sub

LeituraErro:
        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Opens the file dialog, offering the last chosen file name as its first filter and starting
    ''' in the last folder or the application path. CancelError makes Cancel raise an error, which
    ''' On Error Resume Next lets through to the Err check, so cancelling clears the field; Action =
    ''' 1 shows the open dialog.
    ''' </summary>
    Private Sub txtArquivoRetorno_ButtonClick() Handles txtArquivoRetorno.ButtonClick

        'Carrega o diretório do arquivo
        On Error Resume Next
        Me.cmdAchaArquivo.Filter = "Arquivo de retorno (" & locnmArquivo & ")|" & locnmArquivo & "|Todos Arquivos (*.*)|*.*"
        Me.cmdAchaArquivo.FilterIndex = 1
        Me.cmdAchaArquivo.CancelError = True
        Me.cmdAchaArquivo.DefaultExt = ""
        Me.cmdAchaArquivo.InitDir = If(locnmdir = "", App6.Path, locnmdir)
        Me.cmdAchaArquivo.FileName = ""
        Me.cmdAchaArquivo.DialogTitle = "Arquivo de Retorno"
        Me.cmdAchaArquivo.Action = 1
        If Err.Number = 0 Then
            Me.txtArquivoRetorno.Text = Me.cmdAchaArquivo.FileName
        Else
            Me.txtArquivoRetorno.Text = ""
        End If
        Call supVoltaCampo(Me.txtArquivoRetorno)

    End Sub
    ''' <summary>
    ''' Filters typed characters: keeps backspace, tab, period, digits, colon, upper-case letters,
    ''' backslash, underscore and codes 97 to 120; any other key is set to 0 and dropped. Paths with
    ''' other characters, such as spaces, can still arrive through the dialog.
    ''' </summary>
    Private Sub txtArquivoRetorno_KeyPress(ByRef KeyAscii As Short) Handles txtArquivoRetorno.KeyPress
        On Error GoTo LeituraErro

        Select Case KeyAscii
            Case 8, 9, 46
            Case 48 To 57
            Case 58
            Case 65 To 90
            Case 92
            Case 95
            Case 97 To 120
            Case Else
                KeyAscii = 0
        End Select

        Exit Sub

LeituraErro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Validates the path when focus leaves the field: splits it into locnmdir and locnmArquivo,
    ''' then rejects names starting with a dot, missing files, names without PROCESSADO or
    ''' REJEITADO, and files that cannot be opened. Each rejection shows a message, clears both
    ''' parts and returns focus to the field; on success focus moves to the toolbar.
    ''' </summary>
    Private Sub txtArquivoRetorno_Leave() Handles txtArquivoRetorno.Leave
        If Not supValidaCampo(Me.txtArquivoRetorno) Then
            Exit Sub
        End If

        sbbButtonBar.ButtonEnabled("Gera") = True
        If Not supCampoPreenchido(Me.txtArquivoRetorno) Then
            locnmdir = ""
            locnmArquivo = ""
            Exit Sub
        End If

        If Not supValidaCampo(Me.txtArquivoRetorno) Then
            locnmdir = ""
            locnmArquivo = ""
            Exit Sub
        End If

        On Error Resume Next
        locnmdir = ""
        locnmArquivo = ""
        Dim locIndice As Short
        ' Scans from the end: InStr from position locIndice finds a backslash at or after it, so
        ' the first hit is at the last backslash. For C:\ret\ARQ.PROCESSADO.txt the folder becomes
        ' C:\ret\ and the name ARQ.PROCESSADO.txt; a path without any backslash leaves the name
        ' empty and is rejected below.
        For locIndice = Len6(txtArquivoRetorno.Text) To 1 Step -1
            If InStr(locIndice, txtArquivoRetorno.Text, "\", CompareMethod.Text) > 0 Then
                locnmdir = Mid(txtArquivoRetorno.Text, 1, InStr(locIndice, txtArquivoRetorno.Text, "\", CompareMethod.Text))
                locnmArquivo = Mid(txtArquivoRetorno.Text, Len6(locnmdir) + 1, Len6(txtArquivoRetorno.Text))
                Exit For
            End If
        Next locIndice

        If Strings.Left(locnmArquivo, 1) = "." Or Strings.Left(locnmArquivo, 2) = "\." Or Dir6(txtArquivoRetorno.Text) = "" Or locnmArquivo = "" Then
            Call supSMsgBox("Nome do arquivo inválido.", vbExclamation + vbOKOnly)
            locnmdir = ""
            locnmArquivo = ""
            Call supVoltaCampo(Me.txtArquivoRetorno)
            Exit Sub
        End If

        ' The file type comes from the name, not the contents; PopulaTabelaTemporaria_Retorno
        ' repeats this test when importing.
        If InStr(1, locnmArquivo, "PROCESSADO") = 0 And InStr(1, locnmArquivo, "REJEITADO") = 0 Then
            Call supSMsgBox("Nome do arquivo inválido. O nome do arquivo deve conter 'PROCESSADO' ou 'REJEITADO'.", vbExclamation + vbOKOnly)
            locnmdir = ""
            locnmArquivo = ""
            Call supVoltaCampo(Me.txtArquivoRetorno)
            Exit Sub
        End If

        Err.Number = 0
        ' Test open on file number 1 only; it is closed at once, and the import opens the file
        ' again with a handle from FreeFile6.
        Call FileOpen6(1, Trim(txtArquivoRetorno.Text), OpenMode.Input)
        If Err.Number <> 0 Then
            Call supSMsgBox("Nome do arquivo inválido.", vbExclamation + vbOKOnly)
            locnmdir = ""
            locnmArquivo = ""
            Call supVoltaCampo(Me.txtArquivoRetorno)
            Exit Sub
        Else
            Call FileClose6(1)
            sbbButtonBar.ButtonEnabled("Gera") = True
            Call supVoltaCampo(Me.sbbButtonBar)
        End If

    End Sub

    ''' <summary>
    ''' Builds the ungrouped report. It imports the file into the work table and selects matching
    ''' contracts ordered by CPF. Each contract is printed with the person's identity columns only
    ''' on the first row of a CPF, and the divergence block follows the last row. It then lists CPFs
    ''' with no matching person and drops the work tables. A failure while creating or filling the
    ''' table returns before anything is printed.
    ''' </summary>
    Private Sub GeraRetorno_sem_quebra()


        Dim locCPF As String
        Dim aux As Short

        locTipoArquivo = ""
        Call InstanciaProgressoAtualiza("Selecionando Registros", "", "", "", 0)

        If Not CriaTabelaTemporaria_Retorno() Then
            Exit Sub
        End If

        If Not PopulaTabelaTemporaria_Retorno() Then
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        locPrimeiraCritica = False
        ' aux marks the first row of a CPF group; only on that row are CPF, PIS, name and birth
        ' date placed in the line.
        aux = True
        'Inicializa LinhaDados
        locLinha.Value = Space(132)
        Call InstanciaProgressoAtualiza("Selecionando Cadastros", "", "", "", 0)
        Call BuscaCadastros()
        Call InstanciaProgressoDestroi()

        If Not InicializaRelatorio() Then
            Exit Sub
        End If

        If snpRelatorio.EOF Then
            GoTo FIM_RELATORIO
        End If

        Do While Not snpRelatorio.EOF

            If aux Then
                ' nrCpf is FLOAT in the work table, so leading zeros are lost and the length shows
                ' how many were dropped. With 11 digits, 12345678901 splits into 123456789 and 01;
                ' with 10 digits the first eight go through the nine-digit mask, which pads one
                ' leading zero; with 9 digits the first seven get two. A value below 1 prints as
                ' all zeros.
                If Val(snpRelatorio("nrCPF").Value) < 1 Then
                    locLinha.Value = Format6(0, "000,000,000") & "-" & Format6(0, "00")
                Else
                    If Len6(snpRelatorio("nrCPF").Value) < 10 Then
                        locLinha.Value = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 7), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 8, 2), "00")
                    Else
                        If Len6(snpRelatorio("nrCPF").Value) < 11 Then
                            locLinha.Value = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 8), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 9, 2), "00")
                        Else
                            locLinha.Value = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 9), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 10, 2), "00")
                        End If
                    End If
                End If

                Call supMontaLinha(locLinha, locLinha.Value, 14, "D", 1)
                ' PIS is padded to 11 digits, then passed through an 11-character @ mask.
                Call supMontaLinha(locLinha, Format6(Format6(snpRelatorio("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 16)
                Call supMontaLinha(locLinha, snpRelatorio("nmPessoa").Value, 60, "E", 28)
                Call supMontaLinha(locLinha, snpRelatorio("DtNascimento").Value, 10, "E", 89)
            End If

            Call supMontaLinha(locLinha, snpRelatorio("cdEmpresa").Value, 4, "D", 104)
            Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelatorio("sqContrato").Value, 20, "E", 110)
            Call supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 123)
            Call supImprimeLinha(locLinha.Value, "")
            locCPF = snpRelatorio("nrCPF").Value

            ' Peeks at the next row to see whether the CPF group ends. At end of data it steps
            ' back so ImprimeDivergencia reads the last row's codes and the loop ends; otherwise
            ' it steps back in both branches and the MoveNext at the bottom advances for real.
            ' Divergences print once per CPF, after its last contract, and are skipped for filter
            ' 2.
            snpRelatorio.MoveNext()
            If snpRelatorio.EOF Then
                snpRelatorio.MovePrevious()
                If cboListar.ListIndex <> 2 Then
                    ImprimeDivergencia()
                End If
                Exit Do
            Else
                'se cpf do próximo retorno igual ao do anterior o for marcado apra imprimir o anterior, passa para o próximo
                If snpRelatorio("nrCPF").Value = locCPF Then
                    ' Same CPF next: the following row skips the identity columns and no
                    ' divergence block is printed yet.
                    snpRelatorio.MovePrevious()
                    aux = False
                ElseIf Not (snpRelatorio("nrCPF").Value = locCPF) Then
                    ' A new CPF follows, so the current row's codes are printed before moving on.
                    aux = True
                    snpRelatorio.MovePrevious()
                    If cboListar.ListIndex <> 2 Then
                        ImprimeDivergencia()
                    End If

                End If
            End If

            snpRelatorio.MoveNext()

        Loop

FIM_RELATORIO:

        ' Closed before ListaCPFInvalido opens its own recordset; the report is finished only
        ' after that list so it lands in the same output.
        snpRelatorio.Close()

        Call ListaCPFInvalido()

        Call supFinalizaRelatorio(Nothing)
        Call ExcluiTabelaTemporaria()

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Builds the report grouped by lotação, and optionally cargo, for the selection made in
    ''' frmSeleciona. Besides the return table it fills a per-contract table with lotação and cargo,
    ''' opens the organogram's Lotacao rows and walks them alongside the employee rows, which
    ''' BuscaCadastros orders by lotação prefix when a totalization level is set. Level and cargo
    ''' breaks update locTabNiveis, request page jumps and header reprints. Rows without lotação or
    ''' of another company are listed afterwards by ListaSemLotacao, then the unmatched CPFs.
    ''' </summary>
    Private Sub GeraRetorno_com_quebra()


        Dim locCPF As String
        Dim aux As Short

        locTipoArquivo = ""
        Call InstanciaProgressoAtualiza("Selecionando Registros", "", "", "", 0)

        If Not CriaTabelaTemporaria_Retorno() Then
            Exit Sub
        End If

        If Not PopulaTabelaTemporaria_Retorno() Then
            Exit Sub
        End If

        Call InstanciaProgressoAtualiza("Selecionando Lotação", "", "", "", 0)
        If Not CriaTabelaTemporaria_Quebra() Then
            Exit Sub
        End If

        If Not PopulaTabelaTemporaria_Quebra() Then
            Exit Sub
        End If


        Screen6.MousePointer = MousePointerConstants.vbHourglass

        locPrimeiraCritica = False
        aux = True
        'Inicializa LinhaDados
        locLinha.Value = Space(132)
        Call InstanciaProgressoAtualiza("Selecionando Lotação", "", "", "", 0)

        ' An organogram code of 0 falls back to BuscaOrganogramaPrincipal.
        If Me.dadosSelecaoFuncionario.cdOrganograma = 0 Then
            Me.dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(CStr(Me.dadosSelecaoFuncionario.cdOrganograma))

        ' Example: totalization level 2 and page-jump level 3 give locNivelCabecalho 3; both zero
        ' turn lotação grouping off.
        locNivelCabecalho = If(Me.dadosSelecaoFuncionario.nrNivelTotalizacao > Me.dadosSelecaoFuncionario.nrNivelSaltoPagina, Me.dadosSelecaoFuncionario.nrNivelTotalizacao, Me.dadosSelecaoFuncionario.nrNivelSaltoPagina)

        locTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' The prefix length is that of the code built for this level by Monta_Lotacao; it has
            ' to be set before BuscaCadastros, which sorts on left(cdLotacao, locTamanhoMascara).
            locTamanhoMascara = Len6(Monta_Lotacao(CStr(Me.dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If


        'Monta SQL
        glbSQL = "Select * from Lotacao" &
                 " where Lotacao.cdOrganograma = " & CStr(Me.dadosSelecaoFuncionario.cdOrganograma)

        ' Deeper levels are left out so the walk stops at the grouping depth.
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)
        End If

        glbSQL = glbSQL & " order by Lotacao.CdLotacao"
        'Abre Tabela
        If supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, snpControleQuebra) Then
            ' An organogram without Lotacao rows ends the run with a message before any report is
            ' opened.
            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
                Exit Sub
            End If

            snpControleQuebra.MoveFirst()
        End If


        Call InstanciaProgressoAtualiza("Selecionando Cadastros", "", "", "", 0)
        Call BuscaCadastros()
        Call InstanciaProgressoDestroi()

        If Not InicializaRelatorio() Then
            Exit Sub
        End If

        If snpRelatorio.EOF Then
            GoTo FIM_RELATORIO
        End If

        ' One slot per level from 0 to locNivelCabecalho; with no grouping two slots are still
        ' made so slot 1 can receive counts.
        If locNivelCabecalho > 0 Then
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        ' Slot 0 is the root "Total Geral" at level 0, into which every level rolls up.
        locIndNivel = 0
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral"
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0

        locCdCargoAnterior = 0
        locVlrTotalCargo = 0
        locMatricula = ""

        ' Opens the levels for the first Lotacao row before any employee is printed.
        Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then ''Se tem cargo
            Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
        End If

        Do While Not snpRelatorio.EOF


            ' In cargo-then-lotação order (flags combined by bitwise And), a new cargo rewinds
            ' snpControleQuebra and restarts the level stack at level 1.
            If locCdCargoAnterior <> snpRelatorio("cdCargo").Value Then
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then 'Cargo / Lotacao
                    snpControleQuebra.MoveFirst()                                                                       ''Volta na lotação para um novo cargo
                    Call Analisar_Quebra_De_Nivel(1)                                                                    ''Começa do início para novo cargo
                End If
            End If

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then     ''Se lotação / cargo
                Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If


            ' se for organograma diferente da lotação principal
            ' deve continuar buscando o próximo registro até encontrar a lotação
            While Not (Strings.Left(snpControleQuebra("cdLotacao").Value, locTamanhoMascara) = Strings.Left(snpRelatorio("cdLotacao").Value, locTamanhoMascara) Or locNivelCabecalho = 0)
                ' Advances the Lotacao walk until its code prefix matches the employee's; each
                ' step runs the level-break logic, which closes and opens levels and requests
                ' headers. This depends on both recordsets following the same lotação order.
                snpControleQuebra.MoveNext()

                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            End While

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then  'Cargo / Lotacao
                Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If

            ' A requested page jump prints a form feed (character 12), marks the page as jumped
            ' and asks for the header to be reprinted.
            If locNivelCabecalho > 0 And locSaltarDePagina Then
                Call supImprimeLinha(Chr6(12S), "")
                glbSaltouPagina = True
                locSaltarDePagina = False        'Nao saltar duas paginas consecutivas
                locImprimeCabecalho = True       'Reimprimir Cabec
            End If

            ' Stops when the report was cancelled through the global flag.
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' After a page jump or a level break, the lotação names are printed as a header,
            ' preceded by the cargo name in cargo-then-lotação order; a level break without a page
            ' jump gets a blank line first.
            If glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = False

                If Not glbSaltouPagina Then
                    Call supImprimeLinha("", "")
                End If

                glbSaltouPagina = False
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                    If Me.dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then ''Lotação / Cargo
                        Call ImprimeNomeLotacoes(locNivelCabecalho) ':: Imprime Nome(s) de Lotações
                    Else
                        Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaInformacaoTabela("GP", "Cargo", " cdCargo = " & snpRelatorio("cdCargo").Value, "dsCargo"))   ':: Imprime Nome do Cargo
                        Call ImprimeNomeLotacoes(locNivelCabecalho) ':: Imprime Nome(s) de Lotações
                    End If
                Else
                    Call ImprimeNomeLotacoes(locNivelCabecalho)     ':: Imprime Nome(s) de Lotações
                End If

            Else
                ' Without a header, only a printed cargo total leads to the new cargo's name.
                If locQuebrouCargo Then
                    Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaInformacaoTabela("GP", "Cargo", " cdCargo = " & snpRelatorio("cdCargo").Value, "dsCargo"))       ':: Imprime Nome do Cargo
                End If
            End If

            ' Cleared on every row, so for a repeated CPF the identity columns stay blank and only
            ' the contract columns show.
            locLinha.Value = Space(132)


            If aux Then
                If Val(snpRelatorio("nrCPF").Value) < 1 Then
                    locformataCPF = Format6(0, "000,000,000") & "-" & Format6(0, "00")
                Else
                    If Len6(snpRelatorio("nrCPF").Value) < 10 Then
                        locformataCPF = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 7), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 8, 2), "00")
                    Else
                        If Len6(snpRelatorio("nrCPF").Value) < 11 Then
                            locformataCPF = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 8), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 9, 2), "00")
                        Else
                            locformataCPF = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 9), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 10, 2), "00")
                        End If
                    End If
                End If

                ' Order "A" puts the name first, matching the heading chosen by
                ' InicializaRelatorio.
                If lofSelecionou And dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    Call supMontaLinha(locLinha, snpRelatorio("nmPessoa").Value, 60, "E", 1)
                    Call supMontaLinha(locLinha, locformataCPF, 14, "D", 62)
                    Call supMontaLinha(locLinha, Format6(Format6(snpRelatorio("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 77)
                    Call supMontaLinha(locLinha, snpRelatorio("DtNascimento").Value, 10, "E", 89)
                Else
                    Call supMontaLinha(locLinha, locformataCPF, 14, "D", 1)
                    Call supMontaLinha(locLinha, Format6(Format6(snpRelatorio("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 16)
                    Call supMontaLinha(locLinha, snpRelatorio("nmPessoa").Value, 60, "E", 28)
                    Call supMontaLinha(locLinha, snpRelatorio("DtNascimento").Value, 10, "E", 89)
                End If
            End If


            Call supMontaLinha(locLinha, snpRelatorio("cdEmpresa").Value, 4, "D", 104)
            Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelatorio("sqContrato").Value, 20, "E", 110)
            Call supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 123)


            Call supImprimeLinha(locLinha.Value, "")
            locCPF = snpRelatorio("nrCPF").Value

            snpRelatorio.MoveNext()
            If snpRelatorio.EOF Then
                snpRelatorio.MovePrevious()
                If cboListar.ListIndex <> 2 Then
                    ImprimeDivergencia()
                End If
                Exit Do
            Else
                'se cpf do próximo retorno igual ao do anterior o for marcado apra imprimir o anterior, passa para o próximo
                If snpRelatorio("nrCPF").Value = locCPF Then
                    snpRelatorio.MovePrevious()
                    aux = False
                ElseIf Not (snpRelatorio("nrCPF").Value = locCPF) Then

                    aux = True
                    snpRelatorio.MovePrevious()
                    If cboListar.ListIndex <> 2 Then
                        ImprimeDivergencia()
                    End If
                End If
            End If

            ' Acumular qtde de apontamentos OK
            If snpControleQuebra("nrNivel").Value > UBound6(locTabNiveis) Then
                ' Counts the row at the level of the current Lotacao row, or in slot 1 when that
                ' level lies beyond locTabNiveis; Imprimir_Totais_Por_Nivel uses these counts to
                ' know whether a level had rows.
                locTabNiveis(1).reglidos = locTabNiveis(1).reglidos + 1
            Else
                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
            End If

            snpRelatorio.MoveNext()
        Loop

FIM_RELATORIO:
        ' Cleared so ListaSemLotacao does not repeat its banner on its first row.
        glbSaltouPagina = False

        snpRelatorio.Close()

        ' Contracts whose lotação stayed empty or that belong to another company were excluded
        ' from the main query and are listed here.
        Call ListaSemLotacao()
        Call ListaCPFInvalido()

        Call supFinalizaRelatorio(Nothing)
        Call ExcluiTabelaTemporaria()

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' On a cargo change it prints the previous cargo's total when that total is above zero and
    ''' flags locQuebrouCargo so the new cargo name is printed. It also requests a page jump when
    ''' the selection asks cargo changes to jump pages and the current Lotacao level is within the
    ''' page-jump level. Finally it records the new cargo with a zero counter. The same cargo twice
    ''' does nothing.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                Call supImprimeLinha("", "")
                locImprimeTotal = False

                Call supImprimeLinha(Space(19) & "Total do Cargo ", "<CR>")
                Call supImprimeLinha(Space(61) & "Quantidade" & " ==> " & Format6(locVlrTotalCargo, "@@@@"), "")
            End If

            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And dadosSelecaoFuncionario.inCargoSaltaPagina And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If

    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the Lotacao row just reached, whose level is NivelLido. A
    ''' deeper level opens the next slot. The same level with a different code rolls the slot's
    ''' counters into its parent, then closes and reopens the slot for the new lotação. A shallower
    ''' level closes every slot from locIndNivel down to NivelLido. Example: with slots open to 3
    ''' and NivelLido 1, slots 3 and 2 are rolled up and emptied, slot 1 is rolled into slot 0 and
    ''' reopened, and locIndNivel ends at 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim i As Short

        '"---- Profundidade menor
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            ' The new slot is filled from the current Lotacao row, and its Nivel is set to its
            ' index.
            locIndNivel = locIndNivel + 1
            Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If

        '"---- Início de um novo nível
        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            '"---- Início de uma nova Lotação
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                '"---- Acumular valores de totais para o nível superior
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                '"---- Imprimir totais referentes ao nível corrente
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                '"---- Inicializar valores no nível corrente
                Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
            Exit Sub
        End If

        '"Locais não iniciados na tabela

        For i = locIndNivel To NivelLido Step -1

            ' Rolls this level's counters into its parent; slot 0 has no parent.
            If i > 0 Then
                locTabNiveis(i - 1).ValAtu = locTabNiveis(i - 1).ValAtu + locTabNiveis(i).ValAtu
                locTabNiveis(i - 1).reglidos = locTabNiveis(i - 1).reglidos + locTabNiveis(i).reglidos
            End If

            Call Imprimir_Totais_Por_Nivel(i)

            ' Slots deeper than the target level are emptied with the -1 flag; the target level is
            ' reopened with the current Lotacao row.
            If i > NivelLido Then
                Call Inicializar_Array_De_Niveis(i, -1)
            Else
                Call Inicializar_Array_De_Niveis(i, 0)
            End If

        Next i

        ' After the loop i is NivelLido - 1, so locIndNivel becomes NivelLido; for NivelLido 0 the
        ' loop ends at -1 and the result is also 0.
        locIndNivel = If(i >= 0, i + 1, 0)


    End Sub

    ''' <summary>
    ''' Handles the close of a level. Levels deeper than the totalization level are ignored. A level
    ''' that counted rows requests a page jump when the current Lotacao level is within the
    ''' page-jump level and no jump just happened, and it asks for the header to be reprinted. A
    ''' pending locImprimeTotal adds one blank line. No total figures are printed here.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then

        ElseIf locTabNiveis(Nivel).reglidos <> 0 Then

            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            locImprimeCabecalho = True
            If locImprimeTotal Then
                Call supImprimeLinha("", "")
                locImprimeTotal = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Resets one slot of locTabNiveis. A nonzero ZeraNivel (callers pass -1) empties it; zero
    ''' fills it from the current snpControleQuebra row, with Nivel set to the slot index and the
    ''' name built as masked code, hyphen and lotação name. Counters are zeroed in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Opens snpRelatorio with one row per contract of people in the running inscription whose CPF
    ''' appears in the return work table, carrying the person's data and the 17 codes from the file.
    ''' cboListar picks all rows, rows with any divergence, or rows with none. When lofSelecionou is
    ''' set, the grouping table is joined for lotação, cargo and vínculo, rows without lotação or of
    ''' another company are dropped, and the sort follows the chosen order and totalization level.
    ''' </summary>
    Private Sub BuscaCadastros()
        Dim myQuery As String

        Call InstanciaProgressoAtualiza("Verificando Divergências", "", "", "", 0)
        ' For the no-divergences filter, the user is told when the file holds divergent rows, and
        ' the report still runs with the filter. The progress window is closed around the message
        ' box and created again.
        If cboListar.ListIndex = 2 Then
            Call InstanciaProgressoDestroi()
            If ExisteDivergencia() Then
                Call supSMsgBox("Foi optado para listar somente os cadastros que retornam sem divergências, mas no arquivo de retorno há registros com divergências.", vbInformation)
                Call InstanciaProgressoCria("", 1, False, "Aguarde...", "Selecionando Cadastros", "", "", False)
            End If
        End If

        Call InstanciaProgressoAtualiza("Selecionando Cadastros", "", "", "", 0)

        myQuery = "SELECT EF.cdMatricula, EF.SqContrato, EF.dtAdmissao, EF.dtRescisao, EF.cdempresa, "
        myQuery = myQuery & "WR.nmPessoa, WR.nrCpf, WR.nrPis, WR.dtNascimento, "

        If Me.lofSelecionou Then

            myQuery = myQuery & " Q.cdLotacao, Q.cdLocal, Q.cdCargo, Q.cdVinculo,"

        End If

        myQuery = myQuery & " WR.cod1, WR.cod2, WR.cod3, WR.cod4, WR.cod5, WR.cod6, WR.cod7, WR.cod8, WR.cod9, WR.cod10, WR.cod11, WR.cod12, WR.cod13, WR.cod14, WR.cod15, WR.cod16, WR.cod17 "
        myQuery = myQuery & " FROM GPview_eSocial_EmpresaFuncionario EF "
        myQuery = myQuery & " INNER JOIN GPview_eSocial_EmpresaPessoa EP "
        myQuery = myQuery & " ON EF.cdPessoa = EP.cdPessoa "
        ' Restricts to people of the running inscription, with the two views matched on the same
        ' company code.
        myQuery = myQuery & " AND EP.NrInscricao = " & CStr(glbNrInscricao)
        myQuery = myQuery & " AND EF.NrInscricao = EP.NrInscricao "
        myQuery = myQuery & " and ef.cdempresa = ep.cdempresa"
        myQuery = myQuery & " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkRetorno & " WR "


        Select Case Me.cboListar.ListIndex  'Selecao dos registros de acordo com a consistência do arquivo CNIS

            Case 0  'Todos os cadatros

                myQuery = myQuery & " ON EP.nrCpf = WR.nrCpf "

            Case 1  'Somente cadastros com divergências

                myQuery = myQuery & " ON EP.nrCpf = WR.nrCpf "
                ' A divergence is any flag equal to 1, a cod15 starting with '1', or a cod17 of 1
                ' to 3; ExisteDivergencia repeats this condition, so both must change together.
                myQuery = myQuery & " AND (cod1=1 OR cod2=1 OR cod3=1 OR cod4=1 OR cod5=1 "
                myQuery = myQuery & " OR cod6=1 OR cod7=1 OR cod8=1 OR cod9=1 OR cod10=1 "
                myQuery = myQuery & " OR cod11=1 OR cod12=1 OR cod13=1 OR cod14=1 OR LEFT(cod15,1) ='1' "
                myQuery = myQuery & " OR cod16=1 OR cod17=1 OR cod17=2 OR cod17=3) "

            Case 2  'Todos os cadastros sem divergências

                myQuery = myQuery & " ON EP.nrCpf = WR.nrCpf "
                ' Filter 2 requires every flag to be 0 and cod15 to be exactly '0'.
                myQuery = myQuery & " AND (cod1=0 AND cod2=0 AND cod3=0 AND cod4=0 AND cod5=0 "
                myQuery = myQuery & " AND cod6=0 AND cod7=0 AND cod8=0 AND cod9=0 AND cod10=0 "
                myQuery = myQuery & " AND cod11=0 AND cod12=0 AND cod13=0 AND cod14=0 AND cod15='0' "
                myQuery = myQuery & " AND cod16=0 AND cod17=0) "


        End Select

        If Me.lofSelecionou Then

            myQuery = myQuery & " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkQuebra & " Q ON (Q.cdPessoa = EP.cdPessoa and Q.cdEmpresa = EP.cdEmpresa and Q.nrCpf = EP.NrCpf and Q.cdMatricula = EF.cdMatricula and Q.sqContrato = EF.sqContrato) "


            ' An empty lotação means PopulaTabelaTemporaria_Quebra found no match in the company's
            ' LOTACAO table; those contracts are left to ListaSemLotacao.
            myQuery = myQuery & " Where Q.cdLotacao <> ''"
            myQuery = myQuery & " AND Q.cdEmpresa = " & CStr(glbCdEmpresa)

            ' inOrdemClass "N" sorts by CPF and any other value by name; with a totalization
            ' level, the lotação prefix of length locTamanhoMascara is the first sort key, which
            ' the Lotacao walk in GeraRetorno_com_quebra relies on.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then       'Nome OK

                If dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Then
                    myQuery = myQuery & " ORDER BY WR.nrCpf "
                Else
                    myQuery = myQuery & " ORDER BY " & " left(Q.cdLotacao, " & locTamanhoMascara & "), " & "WR.nrCpf"
                End If

            Else

                If dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Then
                    myQuery = myQuery & " ORDER BY WR.nmPessoa "
                Else
                    myQuery = myQuery & " ORDER BY " & " left(Q.cdLotacao, " & locTamanhoMascara & "), " & "WR.nmPessoa"
                End If

            End If

        Else

            myQuery = myQuery & " ORDER BY WR.nrCpf "

        End If


        ' On failure the progress window is closed and the error handed to subTrataErro;
        ' snpRelatorio is not reopened.
        If Not supConsultaSQL(myQuery, 0, glbDataBaseODBC, snpRelatorio) Then
            Call InstanciaProgressoDestroi()
            Call subTrataErro()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns True when at least one row of the return work table matches the divergence condition
    ''' used by filter 1 in BuscaCadastros; the query goes straight to the work database.
    ''' </summary>
    Private Function ExisteDivergencia() As Boolean

        Dim myQuery As String

        myQuery = " SELECT * From " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkRetorno & " AS WR "

        ExisteDivergencia = False
        If Not supExisteSQL(myQuery & " Where (cod1=1 OR cod2=1 OR cod3=1 OR cod4=1 OR cod5=1 " _
                                           & " OR cod6=1 OR cod7=1 OR cod8=1 OR cod9=1 OR cod10=1 " _
                                           & " OR cod11=1 OR cod12=1 OR cod13=1 OR cod14=1 OR LEFT(cod15,1)='1' " _
                                           & " OR cod16=1 OR cod17=1 OR cod17=2 OR cod17=3) ", 0, glbDataBaseWorkODBC) Then

            ExisteDivergencia = False

        Else

            ExisteDivergencia = True

        End If

    End Function

    ''' <summary>
    ''' Lists the return rows whose CPF matches no person in GPview_eSocial_EmpresaPessoa, each
    ''' followed by the message "CPF de retorno não encontrado." and a repeat print of the line. The
    ''' identity layout and sort follow the same selection rules as the main report. Dashed
    ''' separators are added around entries while glbSaltouPagina is set, and it is set True here
    ''' before the first entry.
    ''' </summary>
    Private Sub ListaCPFInvalido()

        Dim myQuery As String, TabCpfNaoEncontrado As DAORecordset

        myQuery = " SELECT nrCpf, nrPis, nmPessoa, dtNascimento FROM " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkRetorno & " AS WR "
        myQuery = myQuery & " WHERE NOT EXISTS (SELECT * FROM GPview_eSocial_EmpresaPessoa as EP "
        myQuery = myQuery & " WHERE WR.nrCpf = EP.nrCpf) "

        If Me.lofSelecionou Then
            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then       'Nome
                myQuery = myQuery & " ORDER BY WR.nrCpf, WR.nmPessoa"
            Else
                myQuery = myQuery & " ORDER BY WR.nmPessoa, WR.nrCpf"
            End If
        Else
            myQuery = myQuery & " ORDER BY WR.nrCpf "
        End If


        If Not supConsultaSQL(myQuery, 0, glbDataBaseODBC, TabCpfNaoEncontrado) Then
            Call subTrataErro() : Exit Sub
        End If

        glbSaltouPagina = True
        ' The new page and opening dashed line appear only when there is at least one CPF to list.
        If Not TabCpfNaoEncontrado.EOF Then

            Call supNovaPagina()
            locLinha.Value = ""
            Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
            Call supImprimeLinha(locLinha.Value, "")

        End If

        Do While Not TabCpfNaoEncontrado.EOF

            ' Same rebuilding of the FLOAT CPF as in the report loops: nine, ten or eleven stored
            ' digits give a nine-digit body and two check digits.
            If Val(TabCpfNaoEncontrado("nrCPF").Value) < 1 Then
                locformataCPF = Format6(0, "000,000,000") & "-" & Format6(0, "00")
            Else
                If Len6(TabCpfNaoEncontrado("nrCPF").Value) < 10 Then
                    locformataCPF = Format6(Mid(TabCpfNaoEncontrado("nrCPF").Value, 1, 7), "000,000,000") & "-" & Format6(Mid(TabCpfNaoEncontrado("nrCPF").Value, 8, 2), "00")
                Else
                    If Len6(TabCpfNaoEncontrado("nrCPF").Value) < 11 Then
                        locformataCPF = Format6(Mid(TabCpfNaoEncontrado("nrCPF").Value, 1, 8), "000,000,000") & "-" & Format6(Mid(TabCpfNaoEncontrado("nrCPF").Value, 9, 2), "00")
                    Else
                        locformataCPF = Format6(Mid(TabCpfNaoEncontrado("nrCPF").Value, 1, 9), "000,000,000") & "-" & Format6(Mid(TabCpfNaoEncontrado("nrCPF").Value, 10, 2), "00")
                    End If
                End If
            End If

            If Me.lofSelecionou And dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                Call supMontaLinha(locLinha, TabCpfNaoEncontrado("nmPessoa").Value, 60, "E", 1)
                Call supMontaLinha(locLinha, locformataCPF, 14, "D", 62)
                Call supMontaLinha(locLinha, Format6(Format6(TabCpfNaoEncontrado("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 77)
                Call supMontaLinha(locLinha, TabCpfNaoEncontrado("DtNascimento").Value, 10, "E", 89)
            Else
                Call supMontaLinha(locLinha, locformataCPF, 14, "D", 1)
                Call supMontaLinha(locLinha, Format6(Format6(TabCpfNaoEncontrado("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 16)
                Call supMontaLinha(locLinha, TabCpfNaoEncontrado("nmPessoa").Value, 60, "E", 28)
                Call supMontaLinha(locLinha, TabCpfNaoEncontrado("DtNascimento").Value, 10, "E", 89)
            End If

            Call supImprimeLinha(locLinha.Value, "")


            If glbSaltouPagina Then
                locLinha.Value = ""
                Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            Call supMontaLinha(locLinha, "CPF de retorno não encontrado.", 32, "E", 29)
            Call supImprimeLinha(locLinha.Value, "")
            Call supImprimeLinha(locLinha.Value, "")

            If glbSaltouPagina Then
                locLinha.Value = ""
                Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                Call supImprimeLinha(locLinha.Value, "")
            End If

            TabCpfNaoEncontrado.MoveNext()
        Loop

        TabCpfNaoEncontrado.Close()

    End Sub

    ''' <summary>
    ''' Lists, on a new page under a "Lotação não encontrada" banner, the contracts in the grouping
    ''' work table whose lotação stayed empty or whose company differs from glbCdEmpresa, joined to
    ''' the return rows by CPF. Identity columns are placed only when the CPF changes, and the
    ''' banner is repeated when glbSaltouPagina is set. It reuses snpRelatorio, which the caller has
    ''' already closed, and clears glbSaltouPagina at the end.
    ''' </summary>
    Private Sub ListaSemLotacao()

        Dim Sql As String, locNrCPFAtu As String
        Dim locDNRNit As String


        Sql = " SELECT Q.cdMatricula, Q.SqContrato, Q.dtAdmissao, Q.dtRescisao, Q.cdempresa, "
        Sql = Sql & "R.nmPessoa, R.nrCpf, R.nrPis, R.dtNascimento, "
        Sql = Sql & " Q.cdLotacao, Q.cdLocal, Q.cdCargo, Q.cdVinculo,"
        Sql = Sql & " R.cod1, R.cod2, R.cod3, R.cod4, R.cod5, R.cod6, R.cod7, R.cod8, R.cod9, R.cod10, R.cod11, R.cod12, R.cod13, R.cod14, R.cod15, R.cod16, R.cod17 "
        Sql = Sql & " FROM " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkRetorno & " R"
        Sql = Sql & "      INNER JOIN " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkQuebra & " Q ON(Q.nrCpf = R.nrCpf)"
        Sql = Sql & " WHERE(Q.cdLotacao = ''"
        Sql = Sql & "       OR Q.cdEmpresa <> " & CStr(glbCdEmpresa) & ")"
        If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then       'Nome ok
            Sql = Sql & " ORDER BY" & " R.nrCpf," & "R.nmPessoa"
        Else
            Sql = Sql & " ORDER BY" & " R.nmPessoa," & " R.nrCpf"
        End If

        If Not supConsultaSQL(Sql, 0, glbDataBaseODBC, snpRelatorio) Then
            Call subTrataErro() : Exit Sub
        End If

        ' With no such contracts nothing is printed, not even the banner.
        If snpRelatorio.EOF Then
            snpRelatorio.Close()

        Else
            Call supNovaPagina()
            locLinha.Value = ""
            Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
            Call supImprimeLinha(locLinha.Value, "")
            locLinha.Value = ""
            Call supMontaLinha(locLinha, "     *** Lotação não encontrada ***", 131, "E", 1)
            Call supImprimeLinha(locLinha.Value, "")
            locLinha.Value = ""
            Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
            Call supImprimeLinha(locLinha.Value, "")

            locNrCPFAtu = ""

            Do While Not snpRelatorio.EOF
                ' locNrCPFAtu holds the last CPF whose identity columns were placed; later
                ' contracts of that CPF print only their contract columns.
                If locNrCPFAtu <> snpRelatorio("nrCPF").Value Then
                    locNrCPFAtu = snpRelatorio("nrCPF").Value

                    If Val(snpRelatorio("nrCPF").Value) < 1 Then
                        locDNRNit = Format6(0, "000,000,000") & "-" & Format6(0, "00")
                    Else
                        If Len6(snpRelatorio("nrCPF").Value) < 10 Then
                            locDNRNit = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 7), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 8, 2), "00")
                        Else
                            If Len6(snpRelatorio("nrCPF").Value) < 11 Then
                                locDNRNit = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 8), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 9, 2), "00")
                            Else
                                locDNRNit = Format6(Mid(snpRelatorio("nrCPF").Value, 1, 9), "000,000,000") & "-" & Format6(Mid(snpRelatorio("nrCPF").Value, 10, 2), "00")
                            End If
                        End If
                    End If

                    If Me.lofSelecionou And dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        Call supMontaLinha(locLinha, snpRelatorio("nmPessoa").Value, 60, "E", 1)
                        Call supMontaLinha(locLinha, locDNRNit, 14, "D", 62)
                        Call supMontaLinha(locLinha, Format6(Format6(snpRelatorio("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 77)
                        Call supMontaLinha(locLinha, snpRelatorio("DtNascimento").Value, 10, "E", 89)
                    Else
                        Call supMontaLinha(locLinha, locDNRNit, 14, "D", 1)
                        Call supMontaLinha(locLinha, Format6(Format6(snpRelatorio("NrPis").Value, "00000000000"), "@@@@@@@@@@@"), 11, "E", 16)
                        Call supMontaLinha(locLinha, snpRelatorio("nmPessoa").Value, 60, "E", 28)
                        Call supMontaLinha(locLinha, snpRelatorio("DtNascimento").Value, 10, "E", 89)
                    End If

                End If

                Call supMontaLinha(locLinha, snpRelatorio("cdEmpresa").Value, 4, "D", 104)
                Call supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelatorio("sqContrato").Value, 20, "E", 110)
                Call supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 123)
                Call supImprimeLinha(locLinha.Value, "")

                If glbSaltouPagina Then
                    locLinha.Value = ""
                    Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                    Call supImprimeLinha(locLinha.Value, "")

                    locLinha.Value = ""
                    Call supMontaLinha(locLinha, "     *** Lotação não encontrada ***", 131, "E", 1)
                    Call supImprimeLinha(locLinha.Value, "")
                    locLinha.Value = ""
                    Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                    Call supImprimeLinha(locLinha.Value, "")

                End If

                snpRelatorio.MoveNext()
            Loop

            snpRelatorio.Close()
            glbSaltouPagina = False

        End If

    End Sub

    ''' <summary>
    ''' Creates the return-file work table in the work database: CPF and PIS as FLOAT, name up to 60
    ''' characters, birth date as text, and cod1 to cod17 as SMALLINT except cod15, which is text up
    ''' to 100 characters. The name gets a six-digit suffix from Timer6. It returns False after
    ''' showing the translated error and clearing the form.
    ''' </summary>
    Private Function CriaTabelaTemporaria_Retorno() As Boolean

        CriaTabelaTemporaria_Retorno = True
        locTabelaWorkRetorno = "QCWorkRetorno" & Format6(Timer6(), "000000")

        On Error GoTo Erro

        If Not supCreateRecordset("CREATE TABLE " & locTabelaWorkRetorno & "(" _
                                                  & "nrCpf          FLOAT, " _
                                                  & "nrPis          FLOAT, " _
                                                  & "nmPessoa       VARCHAR(" & 60 & "), " _
                                                  & "dtNascimento   VARCHAR(10), " _
                                                  & "cod1           SMALLINT, " _
                                                  & "cod2           SMALLINT, " _
                                                  & "cod3           SMALLINT, " _
                                                  & "cod4           SMALLINT, " _
                                                  & "cod5           SMALLINT, " _
                                                  & "cod6           SMALLINT, " _
                                                  & "cod7           SMALLINT, " _
                                                  & "cod8           SMALLINT, " _
                                                  & "cod9           SMALLINT, " _
                                                  & "cod10          SMALLINT, " _
                                                  & "cod11          SMALLINT, " _
                                                  & "cod12          SMALLINT, " _
                                                  & "cod13          SMALLINT, " _
                                                  & "cod14          SMALLINT, " _
                                                  & "cod15          Varchar(100), " _
                                                  & "cod16          SMALLINT, " _
                                                  & "cod17          SMALLINT " _
                                                  & ")" _
                         , 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpExecutaSQL, glbPlataforma) Then

            GoTo Erro

        End If

        Exit Function

Erro:
        CriaTabelaTemporaria_Retorno = False

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Call supLimpaForm(Me)

    End Function

    ''' <summary>
    ''' Creates the per-contract grouping table: company, CPF, person, matrícula and contract as
    ''' keys, then organogram, lotação, local, cargo and vínculo codes, admission and dismissal
    ''' dates, and name. Its NOT NULL columns are why PopulaTabelaTemporaria_Quebra inserts zeros
    ''' and an empty lotação before filling them in.
    ''' </summary>
    Private Function CriaTabelaTemporaria_Quebra() As Boolean

        On Error GoTo Erro

        CriaTabelaTemporaria_Quebra = True
        locTabelaWorkQuebra = "QCWorkQuebra" & Format6(Timer6(), "000000")

        If Not supCreateRecordset("CREATE TABLE " & locTabelaWorkQuebra & "(" _
                                                  & "cdEmpresa INT NOT NULL," _
                                                  & "nrCpf FLOAT, " _
                                                  & "cdPessoa INT NOT NULL," _
                                                  & "cdMatricula INT NOT NULL," _
                                                  & "sqContrato SMALLINT NOT NULL," _
                                                  & "cdOrganograma INT NOT NULL," _
                                                  & "cdLotacao VARCHAR (50) NOT NULL," _
                                                  & "cdLocal INT NOT NULL," _
                                                  & "cdCargo INT NOT NULL," _
                                                  & "cdVinculo INT NOT NULL," _
                                                  & "dtAdmissao DATETIME," _
                                                  & "dtRescisao DATETIME," _
                                                  & "nmPessoa VARCHAR(" & 60 & "), " _
                                                  & ")" _
                         , 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpExecutaSQL, glbPlataforma) Then

            GoTo Erro

        End If

        Exit Function

Erro:
        CriaTabelaTemporaria_Quebra = False

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Call supLimpaForm(Me)

    End Function


    ''' <summary>
    ''' Fills the grouping table in two steps. First it inserts one row per contract of every person
    ''' whose CPF is in the return table, across all companies in the views, with zero codes, an
    ''' empty lotação and null dates. Then, for each distinct company in the table, RolEmpresas
    ''' gives the physical database name, and an update joins that database's EMPRESA, FUNCIONARIO
    ''' and LOTACAO tables to set organogram, lotação, local, cargo, vínculo and dates. It returns
    ''' True only after the last update succeeds.
    ''' </summary>
    Private Function PopulaTabelaTemporaria_Quebra() As Boolean
        Dim Sql As String, Tab As DAORecordset

        ' Placeholder values for the NOT NULL columns until the per-company update runs.
        Const locCdOrganograma = 0
        Const locCdLocal = 0
        Const locCdCargo = 0
        Const locCdVinculo = 0

        Sql = "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkQuebra & " ("

        PopulaTabelaTemporaria_Quebra = False

        Sql = Sql & "cdEmpresa,"
        Sql = Sql & "nrCpf,"
        Sql = Sql & "cdPessoa,"
        Sql = Sql & "cdMatricula,"
        Sql = Sql & "sqContrato,"
        Sql = Sql & "cdOrganograma,"
        Sql = Sql & "cdLotacao,"
        Sql = Sql & "cdLocal,"
        Sql = Sql & "cdCargo,"
        Sql = Sql & "cdVinculo,"
        Sql = Sql & "dtAdmissao,"
        Sql = Sql & "dtrescisao,"
        Sql = Sql & "nmPessoa)"

        Sql = Sql & " Select P.cdEmpresa,"
        Sql = Sql & " P.nrCpf,"
        Sql = Sql & " P.cdPessoa,"
        Sql = Sql & " F.cdMatricula,"
        Sql = Sql & " F.sqContrato,"
        Sql = Sql & " " & CStr(locCdOrganograma) & " as cdOrganograma,"
        Sql = Sql & " '' as cdLotacao,"
        Sql = Sql & " " & CStr(locCdLocal) & " as cdLocalTrabalho,"
        Sql = Sql & " " & CStr(locCdCargo) & " as cdCargo,"
        Sql = Sql & " " & CStr(locCdVinculo) & " as cdVinculo,"
        Sql = Sql & " NULL as dtAdmissao,"
        Sql = Sql & " NULL as dtrescisao,"
        Sql = Sql & " W.nmPessoa "
        Sql = Sql & " From " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkRetorno & " AS W "
        Sql = Sql & " Inner Join GPview_eSocial_EmpresaPessoa P ON (P.nrCpf = W.nrCpf)"
        Sql = Sql & " Inner Join GPview_eSocial_EmpresaFuncionario F ON (F.cdPessoa = P.cdPessoa And F.cdEmpresa = P.cdEmpresa) "

        If Not supExecutaSQL(Sql, 0, glbDataBaseODBC) Then
            Exit Function
        Else


            Sql = "Select R.cdEmpresa, R.nmFisicoDB From RolEmpresas R"
            Sql = Sql & " Where R.cdEmpresa in (Select distinct cdEmpresa From " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkQuebra & ")"
            If Not supConsultaSQL(Sql, 0, glbDataBaseODBC, Tab) Then
                Exit Function
            Else

                Do While Not Tab.EOF

                    Sql = "Update " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkQuebra
                    Sql = Sql & " Set "
                    Sql = Sql & " cdOrganograma = E.cdOrganograma"
                    Sql = Sql & " ,cdLotacao = L.cdLotacao"
                    Sql = Sql & " ,cdLocal = F.cdLocal"
                    Sql = Sql & " ,cdCargo = F.cdCargo"
                    Sql = Sql & " ,cdVinculo = F.cdVinculoEmpregaticio"
                    Sql = Sql & " ,dtAdmissao = F.dtAdmissao"
                    Sql = Sql & " ,dtRescisao = F.dtRescisao"
                    Sql = Sql & " From " & NomeDatabaseGPWork & ".DBO." & Me.locTabelaWorkQuebra & " W"
                    ' The company's own database is addressed by name, so the update joins that
                    ' database's tables; lotação is matched by the company's organogram and the
                    ' contract's local, and contracts with no match keep the empty code.
                    Sql = Sql & " Inner Join " & Tab("nmFisicoDB").Value & ".dbo.EMPRESA E ON (E.cdEmpresa = W.cdEmpresa)"
                    Sql = Sql & " Inner Join " & Tab("nmFisicoDB").Value & ".dbo.FUNCIONARIO F ON (F.CdMatricula = W.cdMatricula And F.SqContrato = W.sqContrato)"
                    Sql = Sql & " Inner Join " & Tab("nmFisicoDB").Value & ".dbo.LOTACAO L ON (L.cdOrganograma = E.CdOrganograma And L.cdLocal = F.CdLocal)"
                    Sql = Sql & " Where W.cdEmpresa = " & Tab("cdEmpresa").Value

                    If Not supExecutaSQL(Sql, 0, glbDataBaseODBC) Then
                        Exit Function
                    Else
                        Tab.MoveNext()
                    End If


                Loop
                Tab.Close()
                PopulaTabelaTemporaria_Quebra = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the return file line by line inside a transaction and inserts each data line into the
    ''' return work table. The file type comes from the name, and the path must still exist. Lines
    ''' whose first field is "CPF" or evaluates to 0 are skipped. A non-numeric CPF, PIS or code
    ''' field jumps to ErroArquivo, which closes the file, drops the work tables, clears the form
    ''' and returns False. After the commit, the table is logged remotely and the file stored by
    ''' GravarRetornoQualificacao.
    ''' </summary>
    Private Function PopulaTabelaTemporaria_Retorno() As Boolean

        ' Define variáveis
        Dim locArquivo As Short
        Dim locLinhaDados As Object, locLinha As String, locLinhaInclusao As String

        locSeparador = ";"
        PopulaTabelaTemporaria_Retorno = True

        ' Nothing to fill when the table was not created; the function returns True in that case.
        If locTabelaWorkRetorno = "" Then Exit Function

        'verifica o tipo de arquivo de acordo com o nome
        If InStr(1, locnmArquivo, "PROCESSADO") <> 0 Then
            locTipoArquivo = "PROCESSADO"
        ElseIf InStr(1, locnmArquivo, "REJEITADO") <> 0 Then
            locTipoArquivo = "REJEITADO"
        Else
            PopulaTabelaTemporaria_Retorno = False
            Call InstanciaProgressoDestroi()
            Call supSMsgBox("Nome do arquivo inválido. O nome do arquivo deve conter 'PROCESSADO' ou 'REJEITADO'.", vbExclamation)
            Exit Function
        End If


        'trata o retorno inválido (apertar cancelar)
        If Not supCampoPreenchido(Me.txtArquivoRetorno) Then
            PopulaTabelaTemporaria_Retorno = False
            Call supVoltaCampo(Me.txtArquivoRetorno)
            Exit Function
        Else
            If Dir6(txtArquivoRetorno.Text) = "" Then
                Call supVoltaCampo(Me.txtArquivoRetorno)
                PopulaTabelaTemporaria_Retorno = False
                Exit Function
            End If
        End If

        ' From here a failing statement continues with the next one; the file open checks
        ' Err.Number itself.
        On Error Resume Next
        locArquivo = FreeFile6()
        Call FileOpen6(locArquivo, txtArquivoRetorno.Text, OpenMode.Input)
        If Err.Number <> 0 Then
            GoTo ErroArquivo
        End If

        Call InstanciaProgressoAtualiza("Lendo arquivo de retorno", "", "", "", 0)

        ' Inserts run inside a transaction that is committed after the loop.
        Call supBeginTrans()

        Do While Not EOF6(locArquivo)

            locLinha = FileLineInput6(locArquivo)

            If locLinha <> "" Then
                locLinhaDados = Split6(locLinha, locSeparador)

                ' Val of a header text or of an empty field is 0, so both kinds of line are
                ' skipped.
                If locLinhaDados(0) = "CPF" Or Val(locLinhaDados(0)) = 0 Then
                    GoTo ProximoRegistro
                End If


                If (UBound6(locLinhaDados) <> 20 And locTipoArquivo = "PROCESSADO") And (UBound6(locLinhaDados) <> 9 And locTipoArquivo = "REJEITADO") Then
                    GoTo ErroArquivo
                End If

                ' CPF and PIS are inserted without quotes, so they must be numeric.
                If Not IsNumeric6(locLinhaDados(0)) Or Not IsNumeric6(locLinhaDados(1)) Then
                    GoTo ErroArquivo
                End If

                'verifica se todos os campos estão preenchidos, 
                'validando se todos são numéricos (com excessão do cod15 que não existe na tabela ainda e do nome da pessoa)
                Dim locCampo As Short
                ' Fields from index 4 onward are codes. Index 18 is cod15, which may hold text, so
                ' when it is longer than one character it goes through a separate test on its
                ' first character instead of the plain numeric test.
                For locCampo = 4 To UBound6(locLinhaDados)

                    If locCampo = 18 And Len6(locLinhaDados(locCampo)) > 1 Then
                        If Not IsNumeric6(Val(Strings.Left(locLinhaDados(locCampo), 1))) Then
                            GoTo ErroArquivo
                        End If
                    ElseIf Not IsNumeric6(locLinhaDados(locCampo)) Then
                        GoTo ErroArquivo
                    End If

                Next

                'Inclui na linha o registro
                locLinhaInclusao = "INSERT INTO " & locTabelaWorkRetorno
                locLinhaInclusao = locLinhaInclusao & "(nrCpf, nrPis, nmPessoa, dtNascimento, cod1, cod2, cod3, cod4, cod5, cod6, cod7, cod8, cod9, cod10, cod11, cod12, cod13, cod14, cod15, cod16, cod17) "
                locLinhaInclusao = locLinhaInclusao & " VALUES ("
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(0) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(1) & ", "
                ' The name is cut to 60 characters to fit its column, trimmed and passed through
                ' supDuplicaAspas inside double quotes.
                locLinhaInclusao = locLinhaInclusao & """" & supDuplicaAspas(Trim(Mid(locLinhaDados(2), 1, 60))) & """" & ", "

                ' An empty birth date is stored as a single space; otherwise the digits go through
                ' the 00/00/0000 mask, so 01021990 becomes 01/02/1990 where the date separator is
                ' a slash.
                If locLinhaDados(3) = "" Then
                    locLinhaInclusao = locLinhaInclusao & "' ', "
                Else
                    locLinhaInclusao = locLinhaInclusao & "'" & Replace(Format6(locLinhaDados(3), "00/00/0000"), "'", "''") & "', "
                End If

                locLinhaInclusao = locLinhaInclusao & locLinhaDados(4) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(5) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(6) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(7) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(8) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(9) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(10) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(11) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(12) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(13) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(14) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(15) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(16) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(17) & ", "
                ' cod15 is the only code inserted as quoted text, matching its VARCHAR column.
                locLinhaInclusao = locLinhaInclusao & """" & supDuplicaAspas(locLinhaDados(18)) & """" & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(19) & ", "
                locLinhaInclusao = locLinhaInclusao & locLinhaDados(20)
                locLinhaInclusao = locLinhaInclusao & ") "

                ' A failed insert drops the work tables and hands the error to subTrataErro.
                If Not supCreateRecordset(locLinhaInclusao, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tpExecutaSQL, glbPlataforma) Then
                    Call ExcluiTabelaTemporaria()
                    Call subTrataErro()
                End If

ProximoRegistro:
                ' Clears the split array before the next line is read.
                locLinhaDados = ""
            End If
        Loop

        Call supCommitTrans()


        ' Logging and storing run after the commit, and only when no line jumped to ErroArquivo.
        Dim loggRemoto As New clsGeraLogRemoto
        loggRemoto.GeraLogRemotoQualificacaoCadastral(Me.locTabelaWorkRetorno)

        GravarRetornoQualificacao(Me.txtArquivoRetorno.Text)


        FileClose6(locArquivo)
        Exit Function

ErroArquivo:
        Call InstanciaProgressoDestroi()
        FileClose6(locArquivo)
        Call ExcluiTabelaTemporaria()
        Call supLimpaForm(Me)
        PopulaTabelaTemporaria_Retorno = False
        Call supSMsgBox("Arquivo de retorno inválido.", vbInformation + vbOKOnly)
        Exit Function

    End Function


    ''' <summary>
    ''' Drops both work tables by their stored names; called at the end of every report and when an
    ''' import line fails.
    ''' </summary>
    Private Sub ExcluiTabelaTemporaria()

        Call supExecutaSQL("DROP TABLE " & locTabelaWorkRetorno, 128, glbDataBaseWorkODBC)
        Call supExecutaSQL("DROP TABLE " & locTabelaWorkQuebra, 128, glbDataBaseWorkODBC)

    End Sub


    ''' <summary>
    ''' Lets supVerificaErro classify the current Err: 1 retries the failing statement with Resume,
    ''' 2 clears the form, and any other result does nothing.
    ''' </summary>
    Private Sub subTrataErro()

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Prints the lotação header: a dashed line, then one line per open level from 1 to parNivel
    ''' with its level number right-aligned in three characters, nine spaces and the masked name, so
    ''' level 2 starts with two spaces and "2". A closing dashed line follows only when at least one
    ''' level was printed. The text is built in the global glbSQL.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim indNiveis As Short

        locLinha.Value = ""
        Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
        Call supImprimeLinha(locLinha.Value, "")
        For indNiveis = 1 To parNivel
            glbSQL = Strings.Right("           " & CStr(locTabNiveis(indNiveis).Nivel), 3) _
                   & Space(9) & locTabNiveis(indNiveis).nome
            Call supImprimeLinha(glbSQL, "<N>")
        Next indNiveis

        If parNivel > 0 Then
            locLinha.Value = ""
            Call supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
            Call supImprimeLinha(locLinha.Value, "")
        End If

    End Sub
    ''' <summary>
    ''' Prints the cargo header in the same three-characters-plus-nine-spaces layout, then a blank
    ''' line, and clears locQuebrouCargo so the name is not printed again until the next cargo
    ''' total.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

        'Imprime Nome do Cargo
        glbSQL = Strings.Right("           " & CStr(parcdCargo), 3) _
                     & Space(9) & parDsCargo
        Call supImprimeLinha(glbSQL, "<N>")

        Call supImprimeLinha("", "")
        locQuebrouCargo = 0

    End Sub
    Private Sub zzzGeraAquivoRetornoParaTeste()


    End Sub

    ''' <summary>
    ''' Returns parCod as text when parColuna is True, otherwise "0", the value the code columns use
    ''' for no divergence.
    ''' </summary>
    Private Function zzzGeraCodigoFake(ByVal parColuna As Boolean, ByVal parCod As Short) As String

        If parColuna Then
            zzzGeraCodigoFake = parCod
        Else
            zzzGeraCodigoFake = "0"
        End If

    End Function
    'QualificacaoRetorno' --Nome das classes tem que ser  imagem da tabela criada no banco
    Public Class QualificacaoRetorno

        ''' <summary>
        ''' One stored return file. NOME_ARQUIVO is the file name without folder, compared by
        ''' ValidaNomeArquivoRetorno; MD_ARQUIVO holds the file text as UTF-8 bytes written by
        ''' Incluir; DATA_IMPORTACAO is the moment it was stored.
        ''' </summary>
        Public Property ID As Integer
        Public Property NOME_ARQUIVO As String
        Public Property MD_ARQUIVO As Byte()
        Public Property DATA_IMPORTACAO As DateTime

    End Class

    ''' <summary>
    ''' Stores the imported file at most once per file name, and only when the CNPJ part of its name
    ''' matches the running company; each refusal shows a message saying the report continues. The
    ''' text is read whole, converted to UTF-8 bytes and inserted with the bare file name and the
    ''' current time.
    ''' </summary>
    Private Sub GravarRetornoQualificacao(arquivo As String)

        Dim mdArquivo As Byte()
        Dim textoArquivo As String = String.Empty

        If ValidaNomeArquivoRetorno(arquivo) = False Then
            supSMsgBox("Arquivo de Retorno já está salvo na base de dados, relatório será processado em seguida.", vbExclamation)
            Exit Sub
        End If

        If Not ValidaCnpjArquivoRetorno(arquivo) Then
            supSMsgBox("Número de inscrição(CNPJ) do arquivo é diferente da empresa em execução, não será gravado no banco de dados e o relatório será processado em seguida.", vbExclamation)
            Exit Sub
        End If

        ' StreamReader decodes the file with its default encoding detection before the text is
        ' re-encoded as UTF-8, so the stored bytes can differ from the bytes on disk.
        Using reader As New StreamReader(arquivo)
            Dim frase As String = reader.ReadToEnd
            For Each letra In frase
                textoArquivo += letra
            Next
        End Using

        'Lê todos os dados em Bytes 
        mdArquivo = System.Text.Encoding.UTF8.GetBytes(textoArquivo)

        'Grava no banco de dados
        Incluir(Path.GetFileName(arquivo), mdArquivo, Now)

    End Sub

    ''' <summary>
    ''' Returns True when no stored row has the same bare file name; it loads every row of
    ''' QUALIFICACAO_RETORNO through Obter and counts matches in memory.
    ''' </summary>
    Private Shared Function ValidaNomeArquivoRetorno(arquivo As String) As Boolean

        Dim locValida As Boolean

        'Buscar no banco de dados se o arquivo já está  salvo para não salvar o mesmo arquivo de retorno em duplidade.
        Dim retornos As List(Of QualificacaoRetorno) = Obter()
        Dim retorno = retornos.
                     Where(Function(x) x.NOME_ARQUIVO = Path.GetFileName(arquivo)).
                     Count

        If retorno = 0 Then
            locValida = True
        Else
            locValida = False
        End If

        Return locValida

    End Function

    ''' <summary>
    ''' Compares the seventh dot-separated part of the bare file name with glbNrInscricao as
    ''' numbers, so leading zeros in the name do not matter: "0012" equals 12. A name with fewer
    ''' than seven parts makes the index in VerificaCnpjArquivoRetorno fail, and the error goes to
    ''' the caller.
    ''' </summary>
    Private Function ValidaCnpjArquivoRetorno(arquivo As String) As Boolean

        Dim locValida As Boolean
        Dim CNPJArquivo As Double
        Dim CNPJEmpresa As Double
        CNPJEmpresa = glbNrInscricao
        CNPJArquivo = VerificaCnpjArquivoRetorno(Path.GetFileName(arquivo), 6)

        If CNPJArquivo = CNPJEmpresa Then
            locValida = True
        Else
            locValida = False
        End If

        Return locValida

    End Function

    ''' <summary>
    ''' Splits the name on dots and returns the part at posicaoArray, counting from zero.
    ''' </summary>
    Private Shared Function VerificaCnpjArquivoRetorno(locArquivo As String, posicaoArray As Integer) As String

        Dim myArrayString() As String

        myArrayString = Split6(locArquivo, ".")
        Return myArrayString(posicaoArray)

    End Function

    ''' <summary>
    ''' Inserts one row into QUALIFICACAO_RETORNO without a column list, so the three values fill
    ''' the table's columns by position: the name with single quotes doubled, the bytes as a
    ''' hexadecimal literal, and the date in its default text form. Bytes 41 and 42 become "41-42"
    ''' from BitConverter and 0x4142 once the hyphens are removed; Nothing gives NULL. Errors are
    ''' rethrown unchanged.
    ''' </summary>
    Private Sub Incluir(nomeArquivo As String, arquivoBytes As Byte(), dataImportacao As DateTime)

        'Grava no Banco de dados
        Try
            funExecutaSQLEx(String.Format("INSERT INTO QUALIFICACAO_RETORNO 
VALUES ('{0}',{1}, '{2}')", Replace(nomeArquivo, "'", "''"), If(arquivoBytes Is Nothing, "NULL", "0x" & BitConverter.ToString(arquivoBytes).Replace("-", "")), dataImportacao), 512, glbDatabaseEmpresaODBC)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Loads every stored return row into QualificacaoRetorno objects through supEnumeraSQL; the
    ''' result is typed Object, and the caller assigns it to a List(Of QualificacaoRetorno). Errors
    ''' are rethrown.
    ''' </summary>
    Private Shared Function Obter() As Object

        'Return lista dos arquivos já importados
        Try

            Return supEnumeraSQL(Of QualificacaoRetorno)("SELECT * FROM QUALIFICACAO_RETORNO ", 512, glbDatabaseEmpresaODBC).ToList
        Catch ex As Exception
            Throw
        End Try
    End Function


End Class
