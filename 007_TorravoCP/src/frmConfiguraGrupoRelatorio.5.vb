' Saves report parameter changes for every report group selected in List1 when the button bar
' raises Grava. It first checks that some section is ticked and that a font is given, then opens a
' transaction. Each selected list position becomes a group code, with a mapping that depends on
' SISTEMA_ENTRADA, and lstGrupoRelatorio is walked for the reports in that group. Font, page-line
' and output options go as an UPDATE to ParametrosRelatorio in that system's database. Footer,
' comment and margin options are inserted or updated in PPAConfiguracaoRelatorio. Every statement
' is built in the shared glbSQL string from the ticked sections only, and a log entry and backup
' step come before the commit.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VB = Microsoft.VisualBasic
Imports System.text
Imports VBLibrary.VB
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmConfiguraGrupoRelatorio
  Inherits SUForm

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    ' True only when the font section is ticked and the user answers Yes to the header question;
    ' it then also rewrites the title and header font columns and is passed to
    ' AtualizaGrupoRelatorio.
    Dim descCabecalho As Boolean
    Dim locIndice As Short

    Screen6.MousePointer = vbHourglass

    ' Lets the hourglass cursor repaint before the permission checks and database work begin.
    VB6Methods.DoEvents6()

    ' From here on, any runtime error jumps to the handler at the end, where supVerificaErro
    ' decides whether to retry or clear the form.
    On Error GoTo Erro_Form_Grava

    If Not supPermiteGravacao(Me, False, True) Then Exit Sub

    ' At least one of the six section checkboxes must be ticked, or no statement below would have
    ' a column to set.
    If chkFonteRelatorio.Value = vbUnchecked And _
         chkSaidaPadrao.Value = vbUnchecked And chkSaidaCriptografada.Value = vbUnchecked And _
         chkImpressaoRodape.Value = vbUnchecked And chkComentarioFinal.Value = vbUnchecked And _
         chkImpressaoMargens.Value = vbUnchecked Then
      supSMsgBox("M1853 - Não foi selecionado nenhum item para ser alterado!", vbExclamation + vbOKOnly)
      Exit Sub
    End If

    ' The font name is required even when the font section is not ticked.
    If Trim(txtdsFonte.Text) = "" Then
      supSMsgBox("M1853 - Fonte não informada!", vbExclamation + vbOKOnly)
      fraFonteRelatorio.Enabled = True
      fraFonteRelatorio.Enabled = True
      Exit Sub
    End If

    ' A blank or zero line-jump count is raised to 2 when the first or second comment has text.
    ' For example, "0" with comment 1 set to "Obs" is saved as 2.
    If Val(msknrSaltoLinhas.Text) < 1 And (Trim(txtdsComentario1.Text) <> "" Or Trim(txtdsComentario2.Text) <> "") Then
      msknrSaltoLinhas.Text = "2"
    End If

    Screen6.MousePointer = vbHourglass

    ' Authorization is checked against the menu and the name of the button that was pressed.
    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

    If chkFonteRelatorio.Value = vbChecked Then
      If supFMsgBox("Deseja alterar cabeçalho dos relatórios?", vbYesNo + vbQuestion, 0) = vbYes Then
        descCabecalho = True
      Else
        descCabecalho = False
      End If
    Else
      descCabecalho = False
    End If

    ' Every write below belongs to one transaction, which is committed only after all groups, the
    ' log and the backup step succeed.
    sugBeginTrans()

    ' The position of each selected List1 item is turned into a group code. The same position maps
    ' to different codes per entry system: position 1 is 401 under CPcetil and 407 under STcetil.
    For locContador = 0 To List1.ListCount - 1
      If List1.Selected(locContador) = True Then
        If SISTEMA_ENTRADA = "CPcetil" Then
          Select Case locContador
            Case 0
              locCdGrupoRelatorio = 400
            Case 1
              locCdGrupoRelatorio = 401
            Case 2
              locCdGrupoRelatorio = 402
            Case 3
              locCdGrupoRelatorio = 403
            Case 4
              locCdGrupoRelatorio = 404
            Case 5
              locCdGrupoRelatorio = 405
            Case 6
              locCdGrupoRelatorio = 406
            Case 7
              locCdGrupoRelatorio = 407
            Case 8
              locCdGrupoRelatorio = 408
            Case 9
              locCdGrupoRelatorio = 409
            Case 10
              locCdGrupoRelatorio = 410
            Case 11
              locCdGrupoRelatorio = 411
            Case 12
              locCdGrupoRelatorio = 412
            Case 13
              locCdGrupoRelatorio = 413
            Case 14
              locCdGrupoRelatorio = 414
            Case 15
              locCdGrupoRelatorio = 415
            Case 16
              locCdGrupoRelatorio = 416
            Case 17
              locCdGrupoRelatorio = 417
            Case 18
              locCdGrupoRelatorio = 418
          End Select
        End If

        If SISTEMA_ENTRADA = "STcetil" Then
          Select Case locContador
            Case 0
              locCdGrupoRelatorio = 400
            Case 1
              locCdGrupoRelatorio = 407
            Case 2
              locCdGrupoRelatorio = 409
            Case 3
              locCdGrupoRelatorio = 408
            Case 4
              locCdGrupoRelatorio = 402
            Case 5
              locCdGrupoRelatorio = 403
            Case 6
              locCdGrupoRelatorio = 406
            Case 7
              locCdGrupoRelatorio = 410
            Case 8
              locCdGrupoRelatorio = 411
          End Select
        End If

        If SISTEMA_ENTRADA = "ORcetil" Then
          Select Case locContador
            Case 0
              locCdGrupoRelatorio = 400
            Case 1
              locCdGrupoRelatorio = 409
            Case 2
              locCdGrupoRelatorio = 408
            Case 3
              locCdGrupoRelatorio = 411
            Case 4
              locCdGrupoRelatorio = 412
            Case 5
              locCdGrupoRelatorio = 405
          End Select
        End If

        ' Called once for each selected group, before that group's individual reports are updated,
        ' with the header choice made above.
        AtualizaGrupoRelatorio(descCabecalho)

        ' Each lstGrupoRelatorio entry holds the group code in characters 1-3 and the report code
        ' in characters 4-6. The loop stops at the first group code greater than the target, so it
        ' relies on the list being sorted by group code.
        For locIndice = 0 To lstGrupoRelatorio.ListCount - 1
          If Val(Mid(lstGrupoRelatorio.List(locIndice), 1, 3)) > locCdGrupoRelatorio Then
            Exit For
          ElseIf Val(Mid(lstGrupoRelatorio.List(locIndice), 1, 3)) = locCdGrupoRelatorio Then
            ' Only entries whose report code is above zero are written. For example, "402031"
            ' updates report 031 of group 402.
            If Val(Mid(lstGrupoRelatorio.List(locIndice), 4, 3)) > 0 Then
              If chkFonteRelatorio.Value = vbChecked Or chkSaidaPadrao.Value = vbChecked Or chkSaidaCriptografada.Value = vbChecked Then
                ' The SET list is built only from ticked sections, so each later clause decides
                ' whether it needs a leading comma.
                glbSQL = "UPDATE ParametrosRelatorio SET "

                If chkFonteRelatorio.Value = vbChecked Then
                  ' Font text goes through supDuplicaAspas and is enclosed in double quotes as a
                  ' string literal in the statement.
                  glbSQL = glbSQL & "nmFonteDados = """ & supDuplicaAspas(txtdsFonte.Text) & """"
                  'start IN-2017-0103 - Corrigido "nmFonteTitulo", "nmFonteCabecalho1" e "nmFonteCabecalho2" da aplicação de parametros.
                  glbSQL = glbSQL & ", tmFonteDados = " & Val(MskTamFonDados.Text)
                  If descCabecalho Then
                  ' A title or header column whose stored text is exactly one byte long gets a
                  ' single space instead of the font name, so placeholder entries stay without a
                  ' font.
                  glbSQL = glbSQL & ", nmFonteTitulo = case when datalength(dsTituloPrincipal) = 1 then "" "" else """ & supDuplicaAspas(txtdsFonte.Text) & """ End "
                  glbSQL = glbSQL & ", nmFonteCabecalho1 = case when datalength(dsCabecalho1) = 1 then "" "" else """ & supDuplicaAspas(txtdsFonte.Text) & """ End "
                  glbSQL = glbSQL & ", nmFonteCabecalho2 = case when datalength(dsCabecalho2) = 1 then "" "" else """ & supDuplicaAspas(txtdsFonte.Text) & """ End "

                  ' The size columns follow the same one-byte rule as the font name columns above,
                  ' using the data font size.
                  glbSQL = glbSQL & ", tmFonteTitulo = case when datalength(dsTituloPrincipal) = 1 then "" "" else " & Val(MskTamFonDados.Text) & " End "
                  glbSQL = glbSQL & ", tmFonteCabecalho1 = case when datalength(dsCabecalho1) = 1 then "" "" else " & Val(MskTamFonDados.Text) & " End "
                  glbSQL = glbSQL & ", tmFonteCabecalho2 = case when datalength(dsCabecalho2) = 1 then "" "" else " & Val(MskTamFonDados.Text) & " End "
                  End If
                  'end IN-2017-0103 - Corrigido "nmFonteTitulo", "nmFonteCabecalho1" e "nmFonteCabecalho2" da aplicação de parametros.
                End If

                If chkSaidaPadrao.Value = vbChecked Then
                  ' A comma is needed only if the font clause was already appended.
                  If chkFonteRelatorio.Value = vbChecked Then
                    glbSQL = glbSQL & ", nrLinhasPagina = " & Val(mskNrLinhasPagina.Text)
                  Else
                    glbSQL = glbSQL & " nrLinhasPagina = " & Val(mskNrLinhasPagina.Text)
                  End If
                  ' The first output option is stored as 1 and any other choice as 2.
                  glbSQL = glbSQL & ", inSaidaPadrao = " & If(optSaidaPadrao(0).Value = True, 1, 2)
                End If

                If chkSaidaCriptografada.Value = vbChecked Then
                  If chkFonteRelatorio.Value = vbUnchecked And chkSaidaPadrao.Value = vbUnchecked Then
                    ' This is the first clause only when neither the font nor the output section
                    ' was ticked. In that case no comma is added, and the trailing space of "SET "
                    ' keeps the tokens apart.
                    glbSQL = glbSQL & "inSaidaCriptografada = " & If(optSaidaCriptografada(0).Value = True, 0, 1)
                  Else
                    glbSQL = glbSQL & ", inSaidaCriptografada = " & If(optSaidaCriptografada(0).Value = True, 0, 1)
                  End If
                End If

                ' The report code is placed as the raw three characters from the list entry, not
                ' as a parsed number.
                glbSQL = glbSQL & " WHERE cdRelatorio = " & Mid(lstGrupoRelatorio.List(locIndice), 4, 3)

                ' The UPDATE runs against the database that belongs to the current entry system,
                ' through supCreateRecordset with the statement as its text.
                If SISTEMA_ENTRADA = "CPcetil" Then

                  If chkFonteRelatorio.Value = vbChecked Or chkSaidaPadrao.Value = vbChecked Or chkSaidaCriptografada.Value = vbChecked Then
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, vbDenyWrite, glbPlataforma) Then
                      Exit Sub
                    End If
                  End If
                End If

                If SISTEMA_ENTRADA = "STcetil" Then
                  If chkFonteRelatorio.Value = vbChecked Or chkSaidaPadrao.Value = vbChecked Or chkSaidaCriptografada.Value = vbChecked Then
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, vbDenyWrite, glbPlataforma) Then
                      Exit Sub
                    End If
                  End If
                End If

                If SISTEMA_ENTRADA = "ORcetil" Then
                  If chkFonteRelatorio.Value = vbChecked Or chkSaidaPadrao.Value = vbChecked Or chkSaidaCriptografada.Value = vbChecked Then
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, vbDenyWrite, glbPlataforma) Then
                      Exit Sub
                    End If
                  End If
                End If
              End If

              ' Footer, comment and margin settings live in a separate table, keyed by report code
              ' and entry system code.
              If chkImpressaoRodape.Value = vbChecked Or chkComentarioFinal.Value = vbChecked Or chkImpressaoMargens.Value = vbChecked Then
                glbSQL = "Select * From PPAConfiguracaoRelatorio Where cdRelatorio = " & Mid(lstGrupoRelatorio.List(locIndice), 4, 3)
                glbSQL = glbSQL & " AND idSistemaEntrada = " & fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA)
                ' The existing row is read first so the code can choose between INSERT and UPDATE.
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, vbCreated, glbPlataforma, snpConfiguracaoRelatorio) Then
                  Exit Sub
                Else
                  ' No row yet: a full row is inserted, and each unticked section gets default
                  ' values.
                  If snpConfiguracaoRelatorio.EOF Then
                    glbSQL = "INSERT INTO PPAConfiguracaoRelatorio ("
                    glbSQL = glbSQL & "cdRelatorio, "                'Código do relatório
                    glbSQL = glbSQL & "cdItemInformadoParametro1, "  'Quantidade de parâmetros informados ou necessários
                    glbSQL = glbSQL & "cdItemInformadoParametro2, "
                    glbSQL = glbSQL & "cdItemInformadoParametro3, "
                    glbSQL = glbSQL & "cdItemInformadoParametro4, "
                    glbSQL = glbSQL & "cdItemInformadoParametro5, "
                    glbSQL = glbSQL & "cdItemInformadoParametro6, "
                    glbSQL = glbSQL & "idRodape, "                   '0-Não Imprimir; 1-Imprimir
                    glbSQL = glbSQL & "nrLinhasSalto, "              'Número de saltos de linhas antes de começar o rodapé
                    glbSQL = glbSQL & "dsComentario1, "              'Comentário exibido no final do relatório
                    glbSQL = glbSQL & "dsComentario2, "              'Comentário exibido no final do relatório
                    glbSQL = glbSQL & "dsComentario3, "              'Comentário exibido no final do relatório
                    glbSQL = glbSQL & "nrLinhasMargemSuperior, "     'Número de margens inferiores antes do título ser exibido
                    glbSQL = glbSQL & "nrEspacosMargemEsquerda, "    'Número de espaços antes ser exibido o texto(títulos, cabeçalhos, parâmetros, dados coletados)
                    glbSQL = glbSQL & "idSistemaEntrada) "           'Sistema de entrada do usuário, componete AFDummyLogon.DummyLogon

                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & Mid(lstGrupoRelatorio.List(locIndice), 4, 3)                          'Código do relatório
                    ' Parameter item columns are filled with a single space.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"                                  'cdItemInformadoParametro1, Quantidade de parâmetros informados ou necessários
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"                                  'cdItemInformadoParametro2, 
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"                                  'cdItemInformadoParametro3, 
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"                                  'cdItemInformadoParametro4, 
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"                                  'cdItemInformadoParametro5, 
                    ' The sixth parameter column is written as 0, not as a quoted space.
                    glbSQL = glbSQL & ", 0"
                    If chkImpressaoRodape.Value = vbChecked Then
                      ' The first footer option stores 0 and the second stores 1. When the footer
                      ' section is unticked, the new row gets 1.
                      glbSQL = glbSQL & ", " & If(optRodape(0).Value = True, 0, 1)                          'idRodape, 0-Não Imprimir; 1-Imprimir
                    Else
                      glbSQL = glbSQL & ", 1"
                    End If
                    If chkComentarioFinal.Value = vbChecked Then
                      glbSQL = glbSQL & ", " & Val(msknrSaltoLinhas.Text)                                   'nrLinhasSalto, Número de saltos de linhas antes de começar o rodapé
                      ' An empty or all-blank comment is stored as a single space.
                      glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(txtdsComentario1.Text) = "", " ", txtdsComentario1.Text)) & """" 'dsComentario1, Comentário exibido no final do relatório
                      glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(txtdsComentario2.Text) = "", " ", txtdsComentario2.Text)) & """" 'dsComentario2, Comentário exibido no final do relatório
                      glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(txtdsComentario3.Text) = "", " ", txtdsComentario3.Text)) & """" 'dsComentario3, Comentário exibido no final do relatório
                    Else
                      glbSQL = glbSQL & ", 0"
                      glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                      glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                      glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                    End If
                    If chkImpressaoMargens.Value = vbChecked Then
                      glbSQL = glbSQL & ", " & Val(msknrMargemSuperior.Text)                                'nrLinhasMargemSuperior, 'Número de margens antes das impressões
                      glbSQL = glbSQL & ", " & Val(msknrMargemEsquerda.Text)                                'nrEspacosMargemEsquerda, 'Número de espaços antes ser exibido o texto(títulos, cabeçalhos, parâmetros, dados coletados)
                    Else
                      glbSQL = glbSQL & ", 0"                                                               'nrLinhasMargemSuperior, 'Número de margens antes as impressões
                      glbSQL = glbSQL & ", 0"                                                               'nrEspacosMargemEsquerda, 'Número de espaços antes ser exibido o texto(títulos, cabeçalhos, parâmetros, dados coletados)
                    End If

                    ' The entry system code is passed through Val here, while the SELECT above
                    ' uses it as returned.
                    glbSQL = glbSQL & ", " & Val(fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA))           'Sistema de entrada do usuário, componete AFDummyLogon.DummyLogon
                    glbSQL = glbSQL & ")"
                  Else
                    ' A row exists: only the columns of the ticked sections are updated, with the
                    ' same comma logic as the ParametrosRelatorio statement.
                    glbSQL = "UPDATE PPAConfiguracaoRelatorio SET "
                    If chkImpressaoRodape.Value = vbChecked Then
                      glbSQL = glbSQL & " idRodape = " & If(optRodape(0).Value = True, 0, 1)            'idRodape, 0-Não Imprimir; 1-Imprimir
                    End If

                    If chkComentarioFinal.Value = vbChecked Then
                      If chkImpressaoRodape.Value = vbChecked Then
                        glbSQL = glbSQL & ", nrLinhasSalto = " & Val(msknrSaltoLinhas.Text)             'nrLinhasSalto, Número de saltos de linhas antes de começar o rodapé
                      Else
                        glbSQL = glbSQL & " nrLinhasSalto = " & Val(msknrSaltoLinhas.Text)              'nrLinhasSalto, Número de saltos de linhas antes de começar o rodapé
                      End If
                      glbSQL = glbSQL & ", dsComentario1 = """ & supDuplicaAspas(If(Trim(txtdsComentario1.Text) = "", " ", txtdsComentario1.Text)) & """" 'dsComentario1, Comentário exibido no final do relatório
                      glbSQL = glbSQL & ", dsComentario2 = """ & supDuplicaAspas(If(Trim(txtdsComentario2.Text) = "", " ", txtdsComentario2.Text)) & """" 'dsComentario2, Comentário exibido no final do relatório
                      glbSQL = glbSQL & ", dsComentario3 = """ & supDuplicaAspas(If(Trim(txtdsComentario3.Text) = "", " ", txtdsComentario3.Text)) & """" 'dsComentario3, Comentário exibido no final do relatório
                    End If

                    If chkImpressaoMargens.Value = vbChecked Then
                      ' A comma is needed only if a footer or comment clause came before.
                      If chkImpressaoRodape.Value = vbChecked Or chkComentarioFinal.Value = vbChecked Then
                        glbSQL = glbSQL & ", nrLinhasMargemSuperior = " & Val(msknrMargemSuperior.Text) 'nrLinhasMargemSuperior, 'Número de margens antes das impressões
                      Else
                        glbSQL = glbSQL & " nrLinhasMargemSuperior = " & Val(msknrMargemSuperior.Text)  'nrLinhasMargemSuperior, 'Número de margens antes das impressões
                      End If
                      glbSQL = glbSQL & ", nrEspacosMargemEsquerda = " & Val(msknrMargemEsquerda.Text)  'nrEspacosMargemEsquerda, 'Número de espaços antes ser exibido o texto(títulos, cabeçalhos, parâmetros, dados coletados)
                    End If
                    glbSQL = glbSQL & " WHERE cdRelatorio = " & Mid(lstGrupoRelatorio.List(locIndice), 4, 3)
                    glbSQL = glbSQL & " AND idSistemaEntrada = " & Val(fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA))
                  End If

                  ' The read recordset is closed before the INSERT or UPDATE runs.
                  snpConfiguracaoRelatorio.Close()

                  If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, vbDenyWrite, glbPlataforma) Then
                    Exit Sub
                  End If
                End If
              End If
            End If
          End If
        Next locIndice
      End If
    Next locContador

    ' A single log entry is written for the whole save, not one per report, using the form caption
    ' as the function name and "A" as the operation type.
    glbFuncao = Me.Caption
    glbServico = "Alteração: parâmetros de relatórios"
    If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
      Exit Sub
    End If

    supViabilizaBackup()

    ' The commit happens only when every write, the log and the backup step have completed.
    sugCommitTrans()

    Screen6.MousePointer = vbDefault

    ' The form is cleared after a successful save, ready for the next change.
    supLimpaForm(Me)

    Exit Sub
Erro_Form_Grava:
    ' A result of 1 resumes at the statement that failed, and 2 clears the form. Any other result
    ' leaves the method without further action.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        supLimpaForm(Me)
    End Select
  End Sub
End Class
