' Links each revenue source and application code row of the relationship grid to a destination
' source from the catalogue, through button-bar actions: automatic relationship, opening the
' backup screen, CSV import and print export. CSV import works in two passes: the CamposLidos
' handler fills glfImportaRelacionamentoCSV, a map from source code to application code to
' destination code, and funImportaCSV then walks every grid row and fills it from that map.
' Automatic relationship runs inside a transaction and commits only after its log entry is
' written. Printing narrows the grid columns, exports, then restores the on-screen widths.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports System.ComponentModel
Imports CP.ExportadorStimulsoft
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Transactions
Imports GARMETIX.Financeira.Aplicacao.Cadastros
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.Controle
Imports GARMETIX.Financeira.FM.Aplicacao

Partial Public Class frmRelacionaFonteDestinacaoSICONFI
    Inherits SUControls.SUForm

    ''' <summary>
    ''' SemPadrao is fixed at 1, so the implicit values that follow are PadraoSistema = 2 and
    ''' PadraoUsuario = 3.
    ''' </summary>
    Friend Enum enumRelacionamentoPadrao
        SemPadrao = 1
        PadraoSistema
        PadraoUsuario
    End Enum

    'Objetos vinculados ao GRID
    Private Sub sbbButtonBar_OutrosEventos(name As String) Handles sbbButtonBar.OutrosEventos
        'Inicializa Variáveis
        Dim parNomeArquivo = ""

        ' Every action, including import and backup, is blocked when the integrity check fails.
        If Not subVerificaIntegridade() Then
            Exit Sub
        End If

        Select Case name
            ' Both automatic buttons pass False for excluding source/application pairs with
            ' movement. They differ only in the second flag, which asks the service to replicate
            ' the previous financial year.
            Case btnRelacionamentoAutomatico
                Call SubRealizarRelacionamentoPadrao(False, False)
            Case btnRelacionamentoAutomatico2
                Call SubRealizarRelacionamentoPadrao(False, True)
            Case btnRelacionamentoBackup
                Call SupChamaTelaBackup()
            Case btnImportarCSV
                ' The file name is fixed. The user only picks its directory, and the name is
                ' appended after a backslash.
                parNomeArquivo = "RelacionamentoFonteDestinacao.CSV"

                Using diretorio As New frmPathDiretorio
                    diretorio.Caption = "Informe o local do " & parNomeArquivo & "."
                    diretorio.Show(vbModal)
                    parNomeArquivo = diretorio.glfCaminhoDiretorio & "\" & parNomeArquivo
                End Using

                ' A False result comes only from reader errors whose Source is "Leitor CSV". Any
                ' other failure is rethrown from inside funImportaCSV and never reaches this
                ' message.
                If Not funImportaCSV(parNomeArquivo) Then
                    supSMsgBox("Houve um erro durante a leitura do arquivo de relacionamento", vbInformation)
                    Exit Sub
                End If
                supSMsgBox("Leitura do arquivo de relacionamento finalizada com sucesso", vbInformation)
        End Select
    End Sub

    Private Function funImportaCSV(parAquivoRelacionamentoCSV As String) As Boolean
        Try
            'Inicialização
            glfLeitorcsv = New CsvReader()
            glfImportaRelacionamentoCSV.Clear()
            glfLeitorcsv.Importar(parAquivoRelacionamentoCSV)

            ' The catalogue is indexed by CodigoFonte for the lookups inside the loop. A
            ' duplicated code would make ToDictionary throw, and the Catch below would handle it.
            Dim dctFontesDestinacao As Dictionary(Of String, FonteDestinacao) = glfFontesDestinacoes.ToList(Of FonteDestinacao)().ToDictionary(Function(key) key.CodigoFonte)

            'Realiza o tratamento do arquivo de importação
            sbbButtonBar.SetFocus()
            ' Rewinding to the first record lets the loop visit every row. Each row is blanked
            ' before the lookup, so rows with no match in the file end with no destination at all,
            ' and the import replaces the whole grid rather than merging into it.
            trgRelacionamentoEntidade.RowIndex = 0
            glfGridRelacionamentoEntidade.Dados.MoveFirst()
            While Not glfGridRelacionamentoEntidade.Dados.EOF
                'Internamente limpará os dados da Grid
                glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = ""
                glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString = ""
                glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsString = ""
                glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecursoInt").AsString = ""

                'Testa se existe a fonte de recurso na leitura do arquivo de importação
                If Me.glfImportaRelacionamentoCSV.ContainsKey(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString) Then
                    'Obtém as aplicações existentes para a fonte de recurso
                    Dim currentAplicacao As Dictionary(Of String, String) = Me.glfImportaRelacionamentoCSV.Item(glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString)
                    'Testa se existe a aplicação na leitura do arquivo de importação
                    If currentAplicacao.ContainsKey(Me.glfGridRelacionamentoEntidade.Dados.FieldByName("cdAplicacao").AsString) Then
                        'Obtém qual a Destinação, para a fonte de recurso, relacionada com a aplicação
                        Dim codFonteDestinacao As String = currentAplicacao.Item(Me.glfGridRelacionamentoEntidade.Dados.FieldByName("cdAplicacao").AsString)
                        'Testa se o código da FonteDestinação existe no catálogo
                        If dctFontesDestinacao.ContainsKey(codFonteDestinacao) Then
                            ' A row is filled only when three lookups succeed: the source exists
                            ' in the file, the application exists under that source, and the
                            ' destination code exists in the catalogue.
                            Dim currentDest As FonteDestinacao = dctFontesDestinacao.Item(codFonteDestinacao)
                            glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = currentDest.CodigoFonte
                            glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString = currentDest.Descricao
                            glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsInteger = currentDest.idFonte
                            ' The integer-form code is the destination code with its dots removed,
                            ' e.g. "1.2.3" becomes "123".
                            glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecursoInt").AsString = currentDest.CodigoFonte.Replace(".", "")
                        Else
                            ' An unknown destination only shows a message. The row stays blank and
                            ' the loop continues with the next record.
                            supSMsgBox(String.Format("Destinação não existe na MSC de:[{0}] para:[{1}]", Me.glfGridRelacionamentoEntidade.Dados.FieldByName("cdAplicacao").AsString, codFonteDestinacao), vbInformation)
                        End If
                    End If
                End If


                'Avança para o próximo registro do Grid
                glfGridRelacionamentoEntidade.Dados.MoveNext()
            End While
            ' The grid display is refreshed once, after all records have been edited.
            glfGridRelacionamentoEntidade.Atualiza()
            Return True
        Catch ex As Exception
            ' In a Catch block, the legacy Err object reflects the caught exception. Reader errors
            ' tagged "Leitor CSV" are shown and turned into False. Everything else is wrapped in a
            ' new Exception carrying only the number and the description.
            If Err.Source = "Leitor CSV" Then
                supSMsgBox(Err.Description, vbCritical)
                Return False
            Else
                Throw New Exception("Number: " & Err.Number & " - Description: " & Err.Description)
            End If
        End Try

    End Function

    Private Sub SupChamaTelaBackup()
        ' The relationship type and the non-MDI mode must be set on the form's default instance
        ' before the modal Show.
        frmBackupRelacionamento.TipoRelacionamentoBackup = TipoRelacionamentoBackup.FonteDestinacao_Siconfi
        frmBackupRelacionamento.MDIChild = False
        frmBackupRelacionamento.Show(vbModal)

        'Limpa a tela após fechamento do form de Backup
        Call sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Confirmation, transaction, multi-user lock, service call and log entry run in that order.
    ''' Any exception rolls the transaction back in the Catch.
    ''' </summary>
    Private Sub SubRealizarRelacionamentoPadrao(parExcluirFonteRecursoCodigoAplicacaoComMovimento As Boolean, parReplicaExercicioAnterior As Boolean)
        Try

            If glfFonteDestinacaoServico.ExisteFonteDestinacaoRelacionada Then
                ' The user is asked to confirm only when relationships already exist. No is the
                ' default button, and answering No leaves before any transaction is opened.
                If supFMsgBox("Existem relacionamentos realizados. A execução desta operação fará com que todos os relacionamentos existentes sejam excluídos." & vbCrLf & vbCrLf & "Deseja prosseguir?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
                    Exit Sub
                End If
            End If

            ' The transaction is opened before the access lock, so the lock and all later writes
            ' fall inside it.
            sugBeginTrans()

            Call SugBloqueiaAcessoMultiUsuario()

            'Realiza o relacionamento padrão
            If Not glfFonteDestinacaoServico.FunRealizarRelacionamentoPadrao(parExcluirFonteRecursoCodigoAplicacaoComMovimento, parReplicaExercicioAnterior) Then
                ' A False result from the service is passed to the shared exception helper with a
                ' fixed message.
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao realizar o relacionamento padrão (sugerido).")
            End If

            glbFuncao = Me.Caption
            ' The log text names which automatic button was used, e.g. "Relacionamento Automático:
            ' " followed by the second button's name when replicating the previous year.
            glbServico = "Relacionamento Automático: "
            If Not parReplicaExercicioAnterior Then
                glbServico = glbServico & btnRelacionamentoAutomatico
            Else
                glbServico = glbServico & btnRelacionamentoAutomatico2
            End If

            ' If the log entry fails, the whole relationship is rolled back. The form and mouse
            ' pointer are then reset by hand, because this path leaves without reaching the Catch.
            If Not funIncluiLog(Now, glbFuncao, glbServico, "A", enuFormulario.TstFontesDestinacoesGov) Then
                sugRollback()
                Me.Enabled = True
                Me.MousePointer = vbDefault
                supSMsgBox("Erro ao incluir LOG do relacionamento da Fonte Destinação.", vbExclamation)
                Exit Sub
            End If

            ' The commit happens only after the log entry succeeds, so the relationship and its
            ' log are saved together.
            Call sugCommitTrans()

            supSMsgBox("Relacionamento realizado com sucesso.", vbInformation)

            'Limpa a tela após processamento
            Call sbbButtonBar_Limpa()

        Catch ex As Exception
            sugRollback()
            sugTrataMensagensSistema(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first page lists the chosen option. The source and application filters are added only
    ''' when they are not blank, and the application code is formatted before it is printed.
    ''' </summary>
    Private Sub SubExportaGrid()

        Dim exporta As New ExportaGridDataStimulsoft()
        exporta.TituloRelatorio = Me.Caption

        exporta.AdicionaLinhasPrimeiraPagina("Filtros")
        exporta.AdicionaLinhasPrimeiraPagina("Opção: " & funVerificarFiltroEscolhido)
        If Trim(mskCdFonteRecursoSistema.Text) <> "" Then
            exporta.AdicionaLinhasPrimeiraPagina(mskCdFonteRecursoSistema.Caption & " " & mskCdFonteRecursoSistema.Text)
        End If
        If Trim(mskcdCodigoAplicacao.Text) <> "" Then
            exporta.AdicionaLinhasPrimeiraPagina(mskcdCodigoAplicacao.Caption & " " & formatarCodigoAplicacao(mskcdCodigoAplicacao.Text))
        End If

        exporta.ExportaGridData(Me.glfGridRelacionamentoEntidade, glbUFPrefeitura, ObterInformacoesRodape())
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Nothing is printed when the grid has no rows.
        If glfGridRelacionamentoEntidade.Dados.Count <> 0 Then
            ' The columns are narrowed to 11/15/30 for the export, then restored to 15/20/50. The
            ' restore values must match the widths used on screen.
            subAjustarColunasImpressaoGridRelacionamentoEntidade(Me.glfGridRelacionamentoEntidade, False, 11, 15, 30)
            SubExportaGrid()
            subAjustarColunasImpressaoGridRelacionamentoEntidade(Me.glfGridRelacionamentoEntidade, True, 15, 20, 50)
        End If
    End Sub

    Private Function funVerificarFiltroEscolhido() As String
        Dim posicao As Integer

        ' Returns the caption of the first checked option among indexes 0 to 4. If none is
        ' checked, the function returns Nothing, and the filter line reads just "Opção: ".
        For posicao = 0 To 4
            If optRelacionamento(posicao).Value Then
                Return optRelacionamento(posicao).Caption
            End If
        Next
    End Function

    Private Sub subAjustarColunasImpressaoGridRelacionamentoEntidade(ByRef parGridRelacionamentoEntidade As SULibrary.clsGridData, parVisivel As Boolean, parTamanhoCodigoFonteRecurso As Integer, parTamanhoCodigoAplicacao As Integer, parTamanhoDescricaoCodigoAplicacao As Integer)
        ' The default-relationship columns are switched only when a default exists. For printing
        ' (parVisivel False) the default's code column is shown and "Padrao" is hidden; the
        ' restore call reverses this.
        If glfExisteRelacionamentoPadrao Then
            parGridRelacionamentoEntidade.ColunaPorNome("cdFonteDestinacaoPadrao").Visivel = Not parVisivel
            parGridRelacionamentoEntidade.ColunaPorNome("Padrao").Visivel = parVisivel
        End If

        parGridRelacionamentoEntidade.ColunaPorNome("cdFonteRecurso").Largura = parTamanhoCodigoFonteRecurso
        parGridRelacionamentoEntidade.ColunaPorNome("cdAplicacao").Largura = parTamanhoCodigoAplicacao
        parGridRelacionamentoEntidade.ColunaPorNome("nmAplicacao").Largura = parTamanhoDescricaoCodigoAplicacao

    End Sub

    ''' <summary>
    ''' Field 0 is the source code, field 1 the application code and field 2 the destination code.
    ''' Lines with a blank field 0 are skipped. Keys are stored untrimmed, so the grid lookups must
    ''' match them exactly.
    ''' </summary>
    Private Sub glfLeitorcsv_CamposLidos(ByRef sender As CsvReader, ByRef Valores() As String, ByRef parErro As Erro) Handles glfLeitorcsv.CamposLidos
        Try
            If VB6Methods.Len6(Trim(Valores(0))) > 0 Then
                If Not Me.glfImportaRelacionamentoCSV.ContainsKey(Valores(0)) Then
                    Me.glfImportaRelacionamentoCSV.Add(Valores(0), New Dictionary(Of String, String))
                End If
                ' A repeated application under the same source, or a line with fewer than three
                ' fields, throws. The Catch then cancels the reader and reports the line number
                ' and its content.
                Me.glfImportaRelacionamentoCSV.Item(Valores(0)).Add(Valores(1), Valores(2))
            End If
        Catch ex As Exception
            sender.Cancela()
            supSMsgBox("Falha inesperada durante a leitura do arquivo CSV, verifique o layout, Erro na linha [" & sender.NumeroLinhaAtual & "]." & vbCrLf & "Conteúdo da linha [" & sender.LinhaAtual & "]", vbCritical)
        End Try
    End Sub

End Class
''' <summary>
''' Plain data holder for one import record. Id and idStatus start at 0, and the string properties
''' start empty rather than Nothing.
''' </summary>
Public Class ControleImportacao
    Public Property Id As Long = 0
    Public Property cdUnidadeGestora As Short
    Public Property nrPeriodo As Short
    Public Property dataImportacao As DateTime
    Public Property idStatus As Short = 0
    Public Property descricaoStatus As String = String.Empty
    Public Property cdUsuario As Short
    Public Property nmUsuario As String = String.Empty
End Class
