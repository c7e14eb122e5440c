' Drives the part of the transmission form where the user picks an accounting year, a bimonthly
' period and the files to send. The year typed in MaskedTextBoxAno is stored in
' clsBO_ParametrosSistema.anoContabil, and the competence helpers build and read period codes from
' that shared value, so a valid year must be entered before they give a useful result. Check
' changes in ListView2 apply group rules that show or hide the initial-load check boxes or check
' related files together. The locSetaTodos flag lets bulk mark and unmark skip those rules. Option
' Compare Text makes every string "=" here ignore case, including the file-name tests.
Option Compare Text

Imports JALTENOR.AR.Dominio
Imports JALTENOR.AR.Transmissao
Imports FENRETEC.clsControleCaracteresEspeciais
Imports CP.Geral
Imports JALTENOR.AR.Aplicacao
Imports FENRETEC.clsHabilitarDesabilitarArquivos
Imports JALTENOR.CP.Forms
Imports FENRETEC.clsFrmValidador

Partial Public Class frmTransmitirGP
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the screen to its empty state: the year, the service address and the three labels
    ''' are blanked, and both action buttons are disabled until a valid year is entered again.
    ''' anoContabil itself is not reset here.
    ''' </summary>
    Public Sub limparParametrosTela()
        'Trata parametros 
        MaskedTextBoxAno.Text = String.Empty
        enderecoServicos = String.Empty
        lblCodigo.Text = String.Empty
        lblCompetencia.Text = String.Empty
        lblDescricao.Text = String.Empty

        'Trata Gridview
        cmdIniciarTransferencia.Enabled = False
        ButtonMarcarDesmarcar.Enabled = False
        ' Clear removes the columns as well as the items, so the list needs its columns rebuilt
        ' before files can be shown again.
        ListView2.Clear()
    End Sub

    Private Sub button1_Click_1(ByVal sender As Object, ByVal e As EventArgs)
        limparParametrosTela()
    End Sub

    ''' <summary>
    ''' Maps the combo index to a code made of anoContabil followed by a two-digit period. Example:
    ''' index 2 gives the stored year followed by "03". Any index outside 0–5, including -1 when
    ''' nothing is selected, yields an empty string.
    ''' </summary>
    Public Function getCompetenciaNumerica() As String
        Select Case cboCompetencia.SelectedIndex
            Case 0
                getCompetenciaNumerica = clsBO_ParametrosSistema.anoContabil & "01"

            Case 1
                getCompetenciaNumerica = clsBO_ParametrosSistema.anoContabil & "02"

            Case 2
                getCompetenciaNumerica = clsBO_ParametrosSistema.anoContabil & "03"

            Case 3
                getCompetenciaNumerica = clsBO_ParametrosSistema.anoContabil & "04"

            Case 4
                getCompetenciaNumerica = clsBO_ParametrosSistema.anoContabil & "05"

            Case 5
                getCompetenciaNumerica = clsBO_ParametrosSistema.anoContabil & "06"

            Case Else
                getCompetenciaNumerica = ""

        End Select

    End Function


    ''' <summary>
    ''' Reverses getCompetenciaNumerica by matching against the current anoContabil. A code built
    ''' with another year falls to Case Else and returns an empty string, as does empty input.
    ''' Example: the stored year followed by "05" gives "5° Bimestre".
    ''' </summary>
    Public Function getCompetenciaDescritiva(competencia As String) As String
        Dim competenciaDescritiva As String
        Select Case competencia

            Case clsBO_ParametrosSistema.anoContabil & "01"
                competenciaDescritiva = "1° Bimestre"
                Return competenciaDescritiva

            Case clsBO_ParametrosSistema.anoContabil & "02"
                competenciaDescritiva = "2° Bimestre"
                Return competenciaDescritiva

            Case clsBO_ParametrosSistema.anoContabil & "03"
                competenciaDescritiva = "3° Bimestre"
                Return competenciaDescritiva

            Case clsBO_ParametrosSistema.anoContabil & "04"
                competenciaDescritiva = "4° Bimestre"
                Return competenciaDescritiva

            Case clsBO_ParametrosSistema.anoContabil & "05"
                competenciaDescritiva = "5° Bimestre"
                Return competenciaDescritiva

            Case clsBO_ParametrosSistema.anoContabil & "06"
                competenciaDescritiva = "6° Bimestre"
                Return competenciaDescritiva

            Case Else
                competenciaDescritiva = ""
                Return competenciaDescritiva

        End Select

    End Function


    ''' <summary>
    ''' Unchecks every file while locSetaTodos is True, so ListView2_ItemChecked skips its group
    ''' rules during the loop. The initial-load boxes tied to Servidor, Especialidade, Concurso and
    ''' AtualizacaoCargo are hidden and cleared directly instead.
    ''' </summary>
    Public Sub desmarcarTodos()
        locSetaTodos = True
        ' Items are typed as Object, so Checked and Text are resolved late, at run time.
        For Each idx As Object In ListView2.Items
            If Not IsNothing(idx) Then
                idx.Checked = False

                If idx.Text = "Servidor.txt" Then
                    ckCargaInicial.Visible = False
                    ckCargaInicial.Checked = False
                End If
                If idx.Text = "Especialidade.txt" Then
                    ckCargaInicialConcurso.Visible = False
                    ckCargaInicialConcurso.Checked = False
                End If
                If idx.Text = "Concurso.txt" Then
                    ckCargaInicialConcurso.Visible = False
                    ckCargaInicialConcurso.Checked = False
                End If
                If idx.Text = "AtualizacaoCargo.txt" Then
                    ckCargaInicialCargos.Visible = False
                    ckCargaInicialCargos.Checked = False
                End If
            End If
        Next
        locSetaTodos = False
    End Sub

    ''' <summary>
    ''' Checks every file with the group rules suspended by locSetaTodos, and clears mostrarMsg for
    ''' the duration before setting it back to True. Because every file ends up checked, the
    ''' initial-load boxes for Servidor, Especialidade and AtualizacaoCargo are made visible here
    ''' directly. They are always left unchecked.
    ''' </summary>
    Public Sub marcarTodos()
        locSetaTodos = True
        For Each idx As Object In ListView2.Items
            If Not IsNothing(idx) Then
                mostrarMsg = False

                idx.Checked = True

                If idx.Text = "Servidor.txt" Then
                    ckCargaInicial.Visible = True
                    ckCargaInicial.Checked = False
                End If
                If idx.Text = "Especialidade.txt" Then
                    ckCargaInicialConcurso.Visible = True
                    ckCargaInicialConcurso.Checked = False
                End If
                If idx.Text = "AtualizacaoCargo.txt" Then
                    ckCargaInicialCargos.Visible = True
                    ckCargaInicialCargos.Checked = False
                End If
            End If
        Next
        locSetaTodos = False
        mostrarMsg = True
    End Sub

    Private Sub ButtonMarcarDesmarcar_Click(
        sender As Object,
        e As System.EventArgs) _
        Handles ButtonMarcarDesmarcar.Click

        If sender.Text = "Des&marcar Todos" Then
            desmarcarTodos()
            ButtonMarcarDesmarcar.Text = "&MarcarTodos"
        Else
            marcarTodos()
            ButtonMarcarDesmarcar.Text = "Des&marcar Todos"
        End If
    End Sub

    ''' <summary>
    ''' On a right-click inside the focused item's bounds, a two-entry menu wired to
    ''' ButtonMarcarDesmarcar_Click is attached to ListView2, and ContextMenuStrip1 is shown at the
    ''' cursor.
    ''' </summary>
    Private Sub ListView2_MouseClick_1(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim rItem As ListViewItem = ListView2.FocusedItem
            If rItem.Bounds.Contains(e.Location) Then
                Dim items(1) As MenuItem
                items(0) = New MenuItem("Marcar Todos", New EventHandler(AddressOf ButtonMarcarDesmarcar_Click))
                items(1) = New MenuItem("Desmarcar Todos", New EventHandler(AddressOf ButtonMarcarDesmarcar_Click))
                ListView2.ContextMenu = New ContextMenu(items)
                ContextMenuStrip1.Show(Cursor.Position)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps dependent files consistent whenever a single item's check changes. Each rule is
    ''' skipped while locSetaTodos is True, so bulk marking does not run it once per item.
    ''' </summary>
    Private Sub ListView2_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView2.ItemChecked

        'Para obrigar a DADOS FUNCIONAIS AGENTE PÚBLICO ATIVO  , VINCULO PENSIONISTA , Dados Vinculos Inativo e servidor ser exportada
        If locSetaTodos = False And (e.Item.Text = "Servidor.txt" Or e.Item.Text = "DadosVinculoPensionista.txt" Or e.Item.Text = "DadosVinculoInativo.txt" Or e.Item.Text = "DadosFuncionaisAgentePublicoAtivo.txt") Then


            ' The four flags are read from the current check state of each named item, not from
            ' the event item alone. A name absent from the list leaves its flag False.
            Dim temDadosFuncionaisAgentePublicoAtivo As Boolean = False
            Dim temDadosVinculoPensionista As Boolean = False
            Dim temDadosVinculosInativos As Boolean = False
            Dim temServidor As Boolean = False

            For Each idx As Object In ListView2.Items
                If Not IsNothing(idx) Then
                    If idx.Text = "Servidor.txt" Then
                        temServidor = idx.checked
                    End If
                    If idx.Text = "DadosVinculoPensionista.txt" Then
                        temDadosVinculoPensionista = idx.checked
                    End If
                    If idx.Text = "DadosVinculoInativo.txt" Then
                        temDadosVinculosInativos = idx.checked
                    End If
                    If idx.Text = "DadosFuncionaisAgentePublicoAtivo.txt" Then
                        temDadosFuncionaisAgentePublicoAtivo = idx.checked
                    End If
                End If
            Next

            ' ckCargaInicial is offered only when all four files are checked, and it is reset to
            ' unchecked on every change, so the user must opt in again. Example: unchecking
            ' DadosVinculoInativo.txt hides it even if the other three stay checked.
            If temServidor = True And temDadosVinculoPensionista = True And temDadosVinculosInativos = True And temDadosFuncionaisAgentePublicoAtivo = True Then
                ckCargaInicial.Visible = True
                ckCargaInicial.Checked = False
            Else
                ckCargaInicial.Visible = False
                ckCargaInicial.Checked = False
            End If
        End If

        'Para obrigar a Texto Juridico, Texto Livre Juridico e PUBLICIDADE GERAL serem exportado ao mesmo tempo'
        If locSetaTodos = False And (e.Item.Text = "TextoJuridico.txt" Or e.Item.Text = "ArquivoTexto.txt" Or e.Item.Text = "Publicidade.txt") Then

            ' Unlike the other groups, these flags are set only from the item that raised the
            ' event. If that item is now checked, all three become True; otherwise all three stay
            ' False.
            Dim temTextoJuridico As Boolean = False
            Dim temTextoLivreJuridico As Boolean = False
            Dim temPublicidade As Boolean = False
            For Each idx In ListView2.Items
                If Not IsNothing(idx) Then
                    If (idx.Text = "TextoJuridico.txt" And idx.Text = e.Item.Text) Then
                        If idx.checked Then


                            temTextoJuridico = idx.checked
                            temTextoLivreJuridico = idx.checked
                            temPublicidade = idx.checked
                        End If
                    End If
                    If (idx.Text = "ArquivoTexto.txt" And idx.Text = e.Item.Text) Then
                        If idx.checked Then
                            temTextoJuridico = idx.checked
                            temTextoLivreJuridico = idx.checked
                            temPublicidade = idx.checked
                        End If
                    End If
                    If (idx.Text = "Publicidade.txt" And idx.Text = e.Item.Text) Then
                        If idx.checked Then
                            temTextoJuridico = idx.checked
                            temTextoLivreJuridico = idx.checked
                            temPublicidade = idx.checked
                        End If
                    End If

                End If
            Next

            If temTextoJuridico = True And temTextoLivreJuridico = True And temPublicidade = True Then

                temTextoJuridico = True
            Else
                temTextoJuridico = False
            End If
            ' The result is then copied to all three files. Checking any one of them checks the
            ' other two, and unchecking any one unchecks all three.
            For Each idx In ListView2.Items
                If Not IsNothing(idx) Then
                    If (idx.Text = "TextoJuridico.txt") Or (idx.Text = "ArquivoTexto.txt") Or (idx.Text = "Publicidade.txt") Then
                        idx.checked = temTextoJuridico
                    End If
                End If
            Next
        End If

        'Para obrigar a ESPECIALIDADE, DESISTENCIAPOSSE, CONCURSO e RESULTADOCONCURSO serem exportado ao mesmo tempo'
        If locSetaTodos = False And (e.Item.Text = "Especialidade.txt" Or e.Item.Text = "DesistenciaPosse.txt" Or e.Item.Text = "Concurso.txt" Or e.Item.Text = "ResultadoConcurso.txt") Then

            ' Follows the same pattern as the Servidor group: ckCargaInicialConcurso is shown only
            ' while all four contest-related files are checked, and it is always left unchecked.
            Dim temEspecialidade As Boolean = False
            Dim temDesistenciaPosse As Boolean = False
            Dim temConcurso As Boolean = False
            Dim temResultadoConcurso As Boolean = False

            For Each idx In ListView2.Items
                If Not IsNothing(idx) Then
                    If idx.Text = "Especialidade.txt" Then
                        temEspecialidade = idx.checked
                    End If
                    If idx.Text = "DesistenciaPosse.txt" Then
                        temDesistenciaPosse = idx.checked
                    End If
                    If idx.Text = "Concurso.txt" Then
                        temConcurso = idx.checked
                    End If
                    If idx.Text = "ResultadoConcurso.txt" Then
                        temResultadoConcurso = idx.checked
                    End If
                End If
            Next

            If temEspecialidade = True And temDesistenciaPosse = True And temConcurso = True And temResultadoConcurso = True Then
                ckCargaInicialConcurso.Visible = True
                ckCargaInicialConcurso.Checked = False
            Else
                ckCargaInicialConcurso.Visible = False
                ckCargaInicialConcurso.Checked = False
            End If
        End If


        ' AtualizacaoCargo.txt alone controls ckCargaInicialCargos. The box is visible while that
        ' file is checked and hidden otherwise, and it is cleared in both cases.
        If locSetaTodos = False And e.Item.Text = "AtualizacaoCargo.txt" Then
            If e.Item.Checked = True Then
                ckCargaInicialCargos.Visible = True
                ckCargaInicialCargos.Checked = False
            Else
                ckCargaInicialCargos.Visible = False
                ckCargaInicialCargos.Checked = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selecting period index n checks only bimester box n+1, enables boxes 1 to n+1 and disables
    ''' the later ones. Example: index 3 enables boxes 1–4 with only box 4 checked, so earlier
    ''' bimesters can be added by hand but later ones cannot. An index of -1 changes nothing.
    ''' </summary>
    Private Sub cboCompetencia_SelectedIndexChanged(
         sender As System.Object,
         e As System.EventArgs) _
         Handles cboCompetencia.SelectedIndexChanged


        ' In each branch the other boxes are unchecked before the selected one is checked, so at
        ' most one box is checked when the branch ends.
        If cboCompetencia.SelectedIndex = 0 Then
            chkBimestre2.Checked = False
            chkBimestre3.Checked = False
            chkBimestre4.Checked = False
            chkBimestre5.Checked = False
            chkBimestre6.Checked = False

            chkBimestre1.Checked = True
            chkBimestre1.Enabled = True
            chkBimestre2.Enabled = False
            chkBimestre3.Enabled = False
            chkBimestre4.Enabled = False
            chkBimestre5.Enabled = False
            chkBimestre6.Enabled = False

        ElseIf cboCompetencia.SelectedIndex = 1 Then
            chkBimestre1.Checked = False
            chkBimestre3.Checked = False
            chkBimestre4.Checked = False
            chkBimestre5.Checked = False
            chkBimestre6.Checked = False

            chkBimestre1.Enabled = True
            chkBimestre2.Enabled = True
            chkBimestre2.Checked = True
            chkBimestre3.Enabled = False
            chkBimestre4.Enabled = False
            chkBimestre5.Enabled = False
            chkBimestre6.Enabled = False

        ElseIf cboCompetencia.SelectedIndex = 2 Then
            chkBimestre1.Checked = False
            chkBimestre2.Checked = False
            chkBimestre4.Checked = False
            chkBimestre5.Checked = False
            chkBimestre6.Checked = False

            chkBimestre1.Enabled = True
            chkBimestre2.Enabled = True
            chkBimestre3.Enabled = True
            chkBimestre3.Checked = True
            chkBimestre4.Enabled = False
            chkBimestre5.Enabled = False
            chkBimestre6.Enabled = False

        ElseIf cboCompetencia.SelectedIndex = 3 Then
            chkBimestre1.Checked = False
            chkBimestre2.Checked = False
            chkBimestre3.Checked = False
            chkBimestre5.Checked = False
            chkBimestre6.Checked = False

            chkBimestre1.Enabled = True
            chkBimestre2.Enabled = True
            chkBimestre3.Enabled = True
            chkBimestre4.Enabled = True
            chkBimestre4.Checked = True
            chkBimestre5.Enabled = False
            chkBimestre6.Enabled = False

        ElseIf cboCompetencia.SelectedIndex = 4 Then
            chkBimestre1.Checked = False
            chkBimestre2.Checked = False
            chkBimestre3.Checked = False
            chkBimestre4.Checked = False
            chkBimestre6.Checked = False

            chkBimestre1.Enabled = True
            chkBimestre2.Enabled = True
            chkBimestre3.Enabled = True
            chkBimestre4.Enabled = True
            chkBimestre5.Enabled = True
            chkBimestre5.Checked = True
            chkBimestre6.Enabled = False

        ElseIf cboCompetencia.SelectedIndex = 5 Then
            chkBimestre1.Checked = False
            chkBimestre2.Checked = False
            chkBimestre3.Checked = False
            chkBimestre4.Checked = False
            chkBimestre5.Checked = False

            chkBimestre1.Enabled = True
            chkBimestre2.Enabled = True
            chkBimestre3.Enabled = True
            chkBimestre4.Enabled = True
            chkBimestre5.Enabled = True
            chkBimestre6.Enabled = True
            chkBimestre6.Checked = True
        End If

    End Sub

    Private Sub MaskedTextBoxAno_Leave(
         sender As System.Object,
         e As System.EventArgs) _
         Handles MaskedTextBoxAno.Leave


        ' The start button is disabled first and re-enabled only when the year passes validation.
        ' An empty or out-of-range year therefore always leaves transmission blocked.
        cmdIniciarTransferencia.Enabled = False

        ' Focus goes back to the box for an empty year or one outside 1900–2999. The text is
        ' converted to a number for the range comparison.
        If MaskedTextBoxAno.Text = "" Then
            MaskedTextBoxAno.Focus()
        ElseIf MaskedTextBoxAno.Text < 1900 Or MaskedTextBoxAno.Text > 2999 Then
            MaskedTextBoxAno.Focus()

        Else

            ' The year is stored before the file list is adjusted, because that step and the
            ' competence helpers read anoContabil.
            clsBO_ParametrosSistema.anoContabil = MaskedTextBoxAno.Text

            'Baseado no ano, habilita/desabilita o arquivo abaixo na grid .
            HabilitaDesabilitaArquivoSituacaoServidorFolhaPagamento()

            cmdIniciarTransferencia.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Sends a competence change for the managing-unit code held in the system parameters to the
    ''' web-service address stored there. It uses a fixed competence literal, which also appears in
    ''' the message text.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim mudarCompetencia As New clsBO_WS_MudarCompetenciaGP

        mudarCompetencia.mudarCompetencia(201701, clsBO_ParametrosSistema.codigoUnidadeGestoraGP, clsBO_ParametrosSistema.dsEnderecoWS)

        ' The message combines the returned Status and Mensagem. Both branches below show the same
        ' information box, so success and failure are told apart only by the STATUS text.
        Dim msg = "STATUS:" & vbCrLf &
            vbTab & mudarCompetencia.Status & vbCrLf & vbCrLf &
        "Competência:" & vbCrLf & vbTab & "201701" & vbCrLf & vbCrLf &
            "MENSAGEM:" & vbCrLf & vbTab & mudarCompetencia.Mensagem & vbCrLf & vbCrLf

        If (mudarCompetencia.Status = "OK") Then
            MsgBox("Retorno: " & msg & " para Unidade Gestora " & clsBO_ParametrosSistema.codigoUnidadeGestoraGP, MsgBoxStyle.Information, ".")
        Else
            MsgBox("Retorno: " & msg & " para Unidade Gestora " & clsBO_ParametrosSistema.codigoUnidadeGestoraGP, MsgBoxStyle.Information, ".")
        End If


    End Sub
End Class
