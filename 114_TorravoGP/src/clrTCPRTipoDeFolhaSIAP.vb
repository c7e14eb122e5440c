' Drives a form that lists payroll sheet types with an editable numeric control code per type.
' Form_Load builds the grid, creates the business object and fills the grid's Dados buffer from
' that object's record cursor. Saving runs inside one transaction: it calls DeleteAll and Insert
' on the business object, then copies each grid row that has a positive ID into it and calls
' Grava, logs the rows and commits. Deletion walks the same rows before calling Exclui, and the
' Exclui and Grava buttons are switched on by loaded codes and key presses.
Option Explicit On

Imports Torravo.GP.PrestacaoContas.Controller
Imports SUControls
Imports SULibrary

Public Class clrTCPRTipoDeFolhaSIAP
    Inherits SUControlador

    ''' <summary>
    ''' Recreated on every InicializaGradeTipoDeFolha call; its Dados buffer is what loading fills
    ''' and what saving and deleting read back row by row.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' Created in Form_Load only after the grid exists, so CarregaDadosTipoFolha must not run
    ''' earlier. It serves both as a read cursor (EOF/MoveNext) and as the current-record holder
    ''' passed to Grava.
    ''' </summary>
    Private glfTipoFolhaBLL As clsTCPRTipoFolhaBLL

    Public WithEvents trgTipoFolha As ISUGrid

    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Row insertion and deletion are turned off, so rows only come from CarregaDadosTipoFolha; the
    ''' user can change just the control code column.
    ''' </summary>
    Private Sub InicializaGradeTipoDeFolha()

        trgTipoFolha.Clear()

        glfGrid = New SULibrary.clsGridData
        With glfGrid

            .Grid = Me.trgTipoFolha

            .PermiteInserirRegistros = False
            .PermiteExcluirRegistros = False

            .ExcluirLinhaVaziaAoSair = False

            .Editavel = True

            ' ExitMode is set through late binding (CObj) and only in the desktop environment.
            If supAmbienteDesktop() Then
                CObj(Me.trgTipoFolha).ExitMode = SUGridSelectionExitMode.Normal
            End If

            .Grid = Me.trgTipoFolha

            .AdicionaColuna("DS_TIPO_FOLHA", enuGridColumnType.CGTTexto, "Tipo De Folha")
            With .ColunaPorNome("DS_TIPO_FOLHA")
                .ExibirBotaoConsulta = False
                .Editavel = False
                .Visivel = True

                .Largura = 35

                .AlinhamentoConteudo = SUGridAlignment.AlignLeftCenter
                .AlinhamentoTitulo = SUGridAlignment.AlignLeftCenter
            End With

            ' The mask of nine '#' matches Tamanho 9; the column is not required, so a blank code
            ' is accepted.
            .AdicionaColuna("CD_CONTROLE_TIPO_FOLHA", enuGridColumnType.CGTNumericoSemPonto,
                            "Código de Controle")
            With .ColunaPorNome("CD_CONTROLE_TIPO_FOLHA")
                .Editavel = True
                .Visivel = True
                .Largura = 20
                .Tamanho = 9
                .Mascara = "#########"
                .AlinhamentoConteudo = SUGridAlignment.AlignLeftCenter
                .AlinhamentoTitulo = SUGridAlignment.AlignLeftCenter
                .Obrigatorio = False
            End With

            ' The hidden ID carries the record key, and the "> 0" tests in save and delete use it
            ' to decide which rows to write.
            .AdicionaColuna("ID", enuGridColumnType.CGTNumericoSemPonto, "ID")
            With .ColunaPorNome("ID")
                .Editavel = False
                .Visivel = False
                .Obrigatorio = False
            End With

            .MontaGrid()

        End With

    End Sub

    ''' <summary>
    ''' If ObtemTodas fails, the error is shown and the grid keeps its previous contents; otherwise
    ''' the grid and buffer are emptied before the records are copied in.
    ''' </summary>
    Private Sub CarregaDadosTipoFolha()

        If Not glfTipoFolhaBLL.ObtemTodas() Then

            supSMsgBox(glfTipoFolhaBLL.ObtemErro(), vbExclamation)

        Else

            trgTipoFolha.Clear()
            glfGrid.Dados.DeleteAll()

            Do While Not glfTipoFolhaBLL.EOF

                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("ID").Value = glfTipoFolhaBLL.ID
                glfGrid.Dados.FieldByName("DS_TIPO_FOLHA").AsString = glfTipoFolhaBLL.DS_TIPO_FOLHA
                glfGrid.Dados.FieldByName("CD_CONTROLE_TIPO_FOLHA").Value = _
                    glfTipoFolhaBLL.CD_CONTROLE_TIPO_FOLHA

                ' Exclui is enabled if any loaded row has a positive code: for codes 0, 0, 5 it is
                ' enabled, while all zeros leave it as it was (Limpa disables it first).
                If glfTipoFolhaBLL.CD_CONTROLE_TIPO_FOLHA > 0 Then
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form)
                End If

                glfTipoFolhaBLL.MoveNext()

            Loop

            glfTipoFolhaBLL.MoveFirst()

            glfGrid.Dados.MoveFirst()

            glfGrid.Atualiza()

            ' With an empty result no row is selected; otherwise the grid and the buffer both
            ' point at row 1.
            If Not glfGrid.Dados.EOF Then
                trgTipoFolha.RowIndex = 1
                trgTipoFolha.Refresh()
                glfGrid.Dados.Index = 1
            End If

        End If

    End Sub

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)

            InicializaGradeTipoDeFolha()

            glfTipoFolhaBLL = New clsTCPRTipoFolhaBLL()

            CarregaDadosTipoFolha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, each row with ID &gt; 0 is copied into the business object and passed to
    ''' Grava, then Exclui is called once. Any failure shows the error, calls supRollback and
    ''' returns without logging or clearing the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim vlsDadosGenerico As String = ""

        Try
            'Exclui Tipo de Folha
            If Not supConfirmaExclusao() Then
                Exit Sub
            End If

            'Prepara o blLog Generico
            vlsDadosGenerico = ""

            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF

                If glfGrid.Dados.FieldByName("ID").AsInteger > 0 Then

                    'Opções do Analista
                    With glfTipoFolhaBLL
                        .ID = glfGrid.Dados.FieldByName("ID").AsInteger
                        .DS_TIPO_FOLHA = glfGrid.Dados.FieldByName("DS_TIPO_FOLHA").AsString
                        .CD_CONTROLE_TIPO_FOLHA = glfGrid.Dados.FieldByName("CD_CONTROLE_TIPO_FOLHA").Value

                        'Prepara o blLog Generico
                        vlsDadosGenerico = vlsDadosGenerico _
                                                & glfGrid.Dados.FieldByName("DS_TIPO_FOLHA").AsString _
                                                & " = " _
                                                & glfGrid.Dados.FieldByName("CD_CONTROLE_TIPO_FOLHA").Value _
                                                & ", "

                        If Not glfTipoFolhaBLL.Grava() Then
                            supSMsgBox(glfTipoFolhaBLL.ObtemErro(), vbExclamation)
                            supRollback()
                            Exit Sub
                        End If
                    End With
                End If

                glfGrid.Dados.MoveNext()
            Loop

            supBeginTrans()

            If Not glfTipoFolhaBLL.Exclui() Then
                supSMsgBox(glfTipoFolhaBLL.ObtemErro(), vbExclamation)
                supRollback()
                Exit Sub
            End If

            'Gera o Log detalhado
            supLogAtualizacao(sbbButtonBar.Menu, "EXC Tipo de Folha - SIAP: " & vlsDadosGenerico)

            supCommitTrans()

            supSMsgBox("Exclusão efetuada com sucesso.", vbInformation)

            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Both buttons are disabled first, so only the reload can re-enable Exclui.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            '' Carrega todos os dados
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            Me.CarregaDadosTipoFolha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each row with ID &gt; 0 produces "description = code, " in the log. For rows A with code 1
    ''' and B with code 2, the log reads "ALT Tipo de Folha - SIAP: A = 1, B = 2, " with the
    ''' trailing comma kept.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim vlsDadosGenerico As String = ""

        Try
            'Grava Tipo de Folha
            glfGrid.Dados.MoveFirst()

            ' An empty grid stops the save before any transaction is opened.
            If glfGrid.Dados.EOF Then
                supSMsgBox("Informe a Verba de Desconto.", vbExclamation)
                Exit Sub
            End If

            ' A lone row with ID 0 is rejected (one row with ID 7 passes). With several rows,
            ' those with ID 0 are simply skipped in the loop below.
            If glfGrid.Dados.Count = 1 And glfGrid.Dados.FieldByName("ID").AsInteger = 0 Then
                supSMsgBox("Informe a Verba de Desconto.", vbExclamation)
                Exit Sub
            End If

            supBeginTrans()

            'Deleta a tabela por completo
            glfTipoFolhaBLL.DeleteAll()
            glfTipoFolhaBLL.Insert()

            'Prepara o blLog Generico
            vlsDadosGenerico = ""

            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF

                If glfGrid.Dados.FieldByName("ID").AsInteger > 0 Then

                    'Opções do Analista
                    With glfTipoFolhaBLL
                        .ID = glfGrid.Dados.FieldByName("ID").AsInteger
                        .DS_TIPO_FOLHA = glfGrid.Dados.FieldByName("DS_TIPO_FOLHA").AsString
                        .CD_CONTROLE_TIPO_FOLHA = glfGrid.Dados.FieldByName("CD_CONTROLE_TIPO_FOLHA").Value

                        'Prepara o blLog Generico
                        vlsDadosGenerico = vlsDadosGenerico _
                                                & glfGrid.Dados.FieldByName("DS_TIPO_FOLHA").AsString _
                                                & " = " _
                                                & glfGrid.Dados.FieldByName("CD_CONTROLE_TIPO_FOLHA").Value _
                                                & ", "

                        ' A failure on any row rolls back the transaction opened above and
                        ' returns, so no log entry or success message is produced.
                        If Not glfTipoFolhaBLL.Grava() Then
                            supSMsgBox(glfTipoFolhaBLL.ObtemErro(), vbExclamation)
                            supRollback()
                            Exit Sub
                        End If
                    End With
                End If

                glfGrid.Dados.MoveNext()
            Loop

            'Gera o Log detalhado
            supLogAtualizacao(sbbButtonBar.Menu, "ALT Tipo de Folha - SIAP: " & vlsDadosGenerico)

            supCommitTrans()

            supSMsgBox("Gravação efetuada com sucesso.", vbInformation)
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any key typed in the grid enables Grava, limited only by the form's write permission; the
    ''' key itself is not checked.
    ''' </summary>
    Public Sub trgTipoFolha_KeyPress(ByRef KeyAscii As Short)
        Try
            sbbButtonBar.Buttons("Grava").Enabled = _
                supPermiteGravacao(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Form_Load must run before any button handler, because it creates both glfGrid and
    ''' glfTipoFolhaBLL.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
