' Records the outcome of a file update in PPAArquivoAtualizado, and when there are critical
' messages or the update failed it also stores an XML error report in PPAArquivoAtualizado_Log.
' The remaining routines delete pending and export rows, check the functionality skip list, and
' route exceptions either to a message box or to the error log, depending on whether glfForm is
' set. They also build, drive and remove the two progress bars added to glfForm, check that the
' update zip is not locked, and append per-file error messages to glfTabMsgErroCumulativo. The
' progress routines share the glf controls, so subCreateProgressBar must run before the increment
' and set routines whenever glfForm is set.
Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support

Partial Public Class clsAtualizaInformacoes

    'Variáveis do Progress Bar

    'Declaração Functions:
    Private Function funGravaArquivoAtualizado(ByVal parData As clsContainer, ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parAtzSucesso As Boolean) As Boolean
        'OBJETIVO: Atualizar/Inserir a tabela PPAArquivoAtualizado
        Dim varScript As String, rstDB As DAORecordset
        Dim oContainer As clsContainer
        Dim varArquivoTMP As String
        Dim varTemMensagemErro As Boolean
        Dim os As clsContainerDB

        ' The result stays False unless every step succeeds; failures are reported by raising
        ' errors.
        funGravaArquivoAtualizado = False

        ' An error report is needed either when funVerificaExistenciaCritica finds a match in
        ' parTabMsgErro or when the update itself failed.
        varTemMensagemErro = funVerificaExistenciaCritica(parTabMsgErro, True) Or Not parAtzSucesso

        If varTemMensagemErro Then
            ' oContainer is assigned only here, and it is read only inside the block at the same
            ' condition further down.
            oContainer = funRelatorioErros(False, parTabMsgErro)
        End If

        os = New clsContainerDB

        os.Inicializar("PPAArquivoAtualizado", 6, TipoParametro.paDMTBanco)

        ' The row is updated if one with this nmArquivo exists and inserted otherwise. Because
        ' inReprocessado is insert-only, an existing row keeps its stored flag even though it is
        ' set to "N" below.
        os.Servico = enumContainerDBServico.enuUpdateInsert
        os.CamposChave = "nmArquivo"
        os.CamposSomenteParaInsert = "inReprocessado"

        'Usar a referência Financeira para comunicação
        os.Data.LoadRecordFromContainer(parData)

        os.Data.FieldByName("dtAtualizacao").AsDate = fugRetornaDataCorrente()
        os.Data.FieldByName("cdUsuario").AsInteger = glbCdUsuario
        '#421410#3#A solicitação de atualização de informações
        os.Data.FieldByName("nmUsuario").AsString = funBuscaDadosOperador(1, glbCdUsuario, False)

        ' inAtualizadoSucesso reflects only parAtzSucesso; critical messages alone still leave
        ' "S".
        If parAtzSucesso Then
            os.Data.FieldByName("inAtualizadoSucesso").AsString = "S"
        Else
            os.Data.FieldByName("inAtualizadoSucesso").AsString = "N"
        End If

        os.Data.FieldByName("inReprocessado").AsString = "N"

        If os.Executar = False Then On Error GoTo 0 : Err.Raise(10004, ERROR_SOURCE, "Erro ao executar script SQL." + vbNewLine + vbNewLine + "Script: " + varScript)

        If varTemMensagemErro Then

            ' Single quotes in the file name are doubled, so a name like d'agua.dad becomes
            ' 'd''agua.dad' in the SQL text.
            varScript = "SELECT * FROM PPAArquivoAtualizado_Log WHERE " & _
                        "nmArquivo = '" + Replace(parData.FieldByName("nmArquivo").AsString, "'", "''") + "'"

            'Executar o script
            If Not supCreateRecordset(varScript, 0, glbDataBasePA, glbDataBasePAODBC, If(glbPlataforma = 1, TipoRecordset.rsB2, TipoRecordset.rsODBC), glbPlataforma, rstDB) Then
                On Error GoTo 0 : Err.Raise(10004, ERROR_SOURCE, "Erro ao executar script SQL." + vbNewLine + vbNewLine + "Script: " + varScript)
                Exit Function
            End If

            ' An existing log row for the file is overwritten, so each file name keeps a single
            ' log row.
            If Not rstDB.EOF Then
                rstDB.Edit()
            Else
                rstDB.AddNew()
            End If

            rstDB("nmArquivo").Value = parData.FieldByName("nmArquivo").AsString
            rstDB("inCriticas").Value = "S"

            ' The report is saved under the files folder with ".dad" swapped for ".xml", e.g.
            ' ARQ.dad becomes ARQ.xml.
            varArquivoTMP = funGetCaminhoArquivos() + Replace(parData.FieldByName("nmArquivo").AsString, ".dad", ".xml")

            oContainer.SaveXML(varArquivoTMP)

            ' The XML file's contents go into the dsLog field. On failure the temporary file is
            ' deleted and the recordset closed before the error is raised.
            If supGravaArquivoBanco(varArquivoTMP, rstDB("dsLog")) = False Then
                If VB6Methods.Dir6(varArquivoTMP, FileAttribute.Normal) <> "" Then
                    Kill(varArquivoTMP)
                End If
                rstDB.Close()
                On Error GoTo 0 : Err.Raise(10000, ERROR_SOURCE, "Erro ao gravar log de críticas.")
                Exit Function
            End If

            ' The Dir6 check avoids a Kill error when the file was never written; the temporary
            ' file is removed on success too.
            If VB6Methods.Dir6(varArquivoTMP, FileAttribute.Normal) <> "" Then
                Kill(varArquivoTMP)
            End If

            rstDB.Update(1, False)

            rstDB.Close()
        End If

        funGravaArquivoAtualizado = True

    End Function

    Private Sub subExcluiAtzPendente(ByVal parData As clsContainer)
        'OBJETIVO: Ao processar um atributo que contenha linhas de origem a funcionalidade Laçadora gerou uma
        'impeditiva, apagar o registro gerado para o atributo, pois não faz sentido gerar voltar ao processo de atualização
        'e processar o atributo pois nada foi processado e o usuário deverá corrigir as informações antes de voltar a tenter
        'processar o atributo.
        Dim scriptSql As String
        Dim rs As RecordSetFinanceira

        rs = New RecordSetFinanceira
        scriptSql = ""

        ' The delete runs only when Locate returns False for idGerouImpeditiva = True.
        If parData.Locate("idGerouImpeditiva", True) = False Then
            ' Targets rows with no dsArquivo whose period covers the whole exercise year, e.g.
            ' exercise N gives 'N-01-01' to 'N-12-31', and whose nmArquivo contains that year.
            scriptSql = "DELETE FROM PPAArquivoAtualizado WHERE dsArquivo is null"
            scriptSql = scriptSql & " and dtInicial = '" & glbExercicio & "-01-01'"
            scriptSql = scriptSql & " and dtFinal = '" & glbExercicio & "-12-31'"
            scriptSql = scriptSql & " and nmArquivo LIKE '%" & glbExercicio & "%'"

            rs.setSQL(scriptSql, 6)

            If rs.Exec() = False Then On Error GoTo 0 : Err.Raise(10004, ERROR_SOURCE, "Erro ao executar script SQL." + vbNewLine + vbNewLine + "Script: " + scriptSql)
        End If

    End Sub

    Private Sub subExcluiCamposExportacao()

        Dim varScript As String

        ' Clears every row of PPACamposExportacao; a failure raises error 10005.
        varScript = "Delete From PPACamposExportacao"

        If Not supCreateRecordset(varScript, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rsODBCExecute, glbPlataforma) Then On Error GoTo 0 : Err.Raise(10005, ERROR_SOURCE, "Erro ao executar script SQL." + vbNewLine + vbNewLine + "Script: " + varScript)

    End Sub

    Private Function funIgnorarFuncionalidade(ByVal parInFuncionalidade As Short) As Boolean
        'OBJETIVO: Verificar se uma determinada funcionalidade deve ser executada

        Dim varInc As Integer
        funIgnorarFuncionalidade = False

        ' The search starts at index 1, so element 0 of glfIgnorar is never compared, and an array
        ' with upper bound 0 always yields False.
        For varInc = 1 To VB6ArrayMethods.UBound6(glfIgnorar, 1)
            If glfIgnorar(varInc) = parInFuncionalidade Then
                funIgnorarFuncionalidade = True
                Exit Function
            End If
        Next varInc

    End Function

    Private Function funTrataException(ByVal Err As Object, ByRef parTabMsgErro() As typMsgErroAtualiza, Optional ByVal parData As clsContainer = Nothing) As enuExceptionReturn
        'OBJETIVO: Tratar errors
        funTrataException = enuExceptionReturn.exrResume

        'Voltar para o Cursor padrão
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Both branches end with exrExit, so the initial exrResume is always replaced. With a form
        ' the user sees the description; without one the error is written to the log through
        ' subSubGravaAtzErroGeral.
        If glfForm IsNot Nothing Then
            funTrataException = enuExceptionReturn.exrExit
            supSMsgBox(CStr(Err.Description), vbCritical)
        Else
            If Err.Source = ERROR_SOURCE Then
            End If

            Call subSubGravaAtzErroGeral(Err, parTabMsgErro, parData)

            funTrataException = enuExceptionReturn.exrExit
        End If

    End Function

    Private Sub subCreateProgressBar()
        'OBJETIVO: Criar a barra de progresso
        Dim varIntLimite As Short
        Dim varIntFim As Short
        Dim varIntEsquerda As Short
        Dim varControl As Object

        'Se o usuário atualizar as informações com a barra principal, sair fora.
        If glfForm Is Nothing Then Exit Sub

        varIntLimite = 9999
        varIntFim = 0
        varIntEsquerda = 0

        ' Some controls lack Top, Left, Width or Height, so errors are suppressed while measuring
        ' them.
        On Error Resume Next

        'Encontrar o último campo da barra principal
        For Each varControl In glfForm.Controls6
            ' Collects the leftmost edge, the lowest bottom and the rightmost edge of the visible,
            ' positively sized controls. For example, controls spanning left 120 to right 4800
            ' with bottom 3000 place the first label at (120, 3050) with width 4680.
            If varControl.Visible = True And _
               varControl.Top > 0 And _
               varControl.Left > 0 And _
               varControl.Width > 0 And _
               varControl.Height > 0 Then
                If varControl.Left < varIntLimite Then
                    varIntLimite = varControl.Left
                End If
                If varControl.Top + varControl.Height > varIntFim Then
                    varIntFim = varControl.Top + varControl.Height
                End If
                If varControl.Left + varControl.Width > varIntEsquerda Then
                    varIntEsquerda = varControl.Left + varControl.Width
                End If
            End If
        Next varControl

        glfLblInfoAtualizando = glfForm.Controls6.Add("VB.Label", "glfLblInfoAtualizando", Nothing)
        glfLblInfoAtualizando.Move(varIntLimite, varIntFim + 50, varIntEsquerda - varIntLimite, 255)
        glfLblInfoAtualizando.Caption = "Atualizando arquivos"
        glfLblInfoAtualizando.Visible = True

        glfProgressBarTotal = glfForm.Controls6.Add("MSComctlLib.ProgCtrl.2", "glfProgressBarTotal", Nothing)
        ' The +30-20 leaves a net gap of 10 units between the label and the bar.
        glfProgressBarTotal.Move(varIntLimite, glfLblInfoAtualizando.Top + glfLblInfoAtualizando.Height + 30 - 20, varIntEsquerda - varIntLimite, 255)
        glfProgressBarTotal.Visible = True

        glfLblInfoProgress = glfForm.Controls6.Add("VB.Label", "glfLblInfoProgress", Nothing)
        glfLblInfoProgress.Move(glfProgressBarTotal.Left + 20, glfProgressBarTotal.Top + glfProgressBarTotal.Height + 30, glfProgressBarTotal.Width, glfProgressBarTotal.Height)
        glfLblInfoProgress.Caption = "Aguarde..."
        glfLblInfoProgress.Visible = True

        glfProgressBarParcial = glfForm.Controls6.Add("MSComctlLib.ProgCtrl.2", "glfProgressBarParcial", Nothing)
        glfProgressBarParcial.Move(glfProgressBarTotal.Left, glfLblInfoProgress.Top + glfLblInfoProgress.Height + 30 - 20, glfProgressBarTotal.Width, glfProgressBarTotal.Height)
        glfProgressBarParcial.Visible = True

        ' The form grows by the four control heights plus 90, making room for the stack.
        glfForm.Height += glfLblInfoAtualizando.Height + glfProgressBarTotal.Height + glfLblInfoProgress.Height + 90 + glfProgressBarParcial.Height

        ' Events are pumped before and after centering so the enlarged form repaints in its new
        ' position.
        Call sugProcessaEventos()

        Call supCentralizaForm(glfForm)

        Call sugProcessaEventos()

    End Sub

    Private Sub subDestroyProgressBar()
        'OBJETIVO: Remover a barra de progresso
        If glfForm IsNot Nothing Then
            If Not glfProgressBarTotal Is Nothing Then
                ' This shrinks the form by the four heights plus 50, which is 40 less than
                ' subCreateProgressBar added.
                glfForm.Height = glfForm.Height - glfLblInfoAtualizando.Height - glfProgressBarTotal.Height - glfLblInfoProgress.Height - 90 + 40 - glfProgressBarParcial.Height

                Call sugProcessaEventos()

                Call supCentralizaForm(glfForm)

                ' Controls are removed by the names given to Controls6.Add. Only
                ' glfProgressBarTotal is cleared, and it is the reference the guard above checks.
                glfForm.Controls6.Remove("glfProgressBarTotal")
                glfForm.Controls6.Remove("glfProgressBarParcial")
                glfForm.Controls6.Remove("glfLblInfoProgress")
                glfForm.Controls6.Remove("glfLblInfoAtualizando")
                glfProgressBarTotal = Nothing

                Call sugProcessaEventos()
            End If
        End If

    End Sub

    Private Sub subIncrementaProgressBar()
        'OBJETIVO: Incrementar a barra de progresso
        If glfForm IsNot Nothing Then
            glfLblInfoProgress.Caption = "Aguarde, carregando informações..."
            glfProgressBarParcial.Value = 0
            ' The caption shows the file about to be processed, e.g. with Value 1 after the
            ' increment and Max 5 it reads "(2 de 5)".
            glfProgressBarTotal.Value += 1
            glfLblInfoAtualizando.Caption = "Atualizando arquivos (" & glfProgressBarTotal.Value + 1 & " de " & glfProgressBarTotal.Max & ")"

            Call sugProcessaEventos()
        End If

    End Sub

    Public Sub subIncrementaProgressBarParcial()
        'OBJETIVO: Incrementar a barra de progresso
        If glfForm IsNot Nothing Then
            ' Value is capped at Max, so extra calls leave the bar full.
            If glfProgressBarParcial.Value < glfProgressBarParcial.Max Then
                glfProgressBarParcial.Value += 1
            End If

            ' Events are pumped on every step when Max is below 50, otherwise only on multiples of
            ' 10; for example, Max 200 pumps 20 times.
            If glfProgressBarParcial.Max < 50 Or (CInt(glfProgressBarParcial.Value) Mod 10) = 0 Then
                Call sugProcessaEventos()
            End If
        End If
    End Sub

    Private Sub subSetMaxProgressBar(ByVal parMax As Integer)
        'OBJETIVO: Setar o máximo do progressbar global
        If glfForm IsNot Nothing Then
            ' A zero maximum is ignored and the previous settings remain. The caption is built
            ' before Value is reset, so it uses the old Value + 1.
            If parMax <> 0 Then
                glfLblInfoAtualizando.Caption = "Atualizando arquivos (" & glfProgressBarTotal.Value + 1 & " de " & parMax & ")"
                glfProgressBarTotal.Value = 0
                glfProgressBarParcial.Value = 0
                glfProgressBarTotal.Max = parMax

                Call sugProcessaEventos()
            End If
        End If

    End Sub

    Public Sub subSetMaxProgressBarParcial(ByVal parMax As Integer, ByVal parTexto As String)
        'OBJETIVO: Setar o máximo do progressbar parcial
        If glfForm IsNot Nothing Then
            If parMax <> 0 Then
                ' This caption is immediately replaced by parTexto below.
                glfLblInfoProgress.Caption = "Aguarde, carregando informações..."
                glfProgressBarParcial.Value = 0
                glfLblInfoProgress.Caption = parTexto
                glfProgressBarParcial.Max = parMax

                Call sugProcessaEventos()
            End If
        End If
    End Sub

    Public Sub subSetDescricaoProgressBarParcial(ByVal parTexto As String)
        'OBJETIVO: Setar o texto da tarefa atual do progressbar parcial
        If glfForm IsNot Nothing Then
            glfLblInfoProgress.Caption = parTexto

            ' Uses DoEvents6 directly instead of sugProcessaEventos so the new text is painted at
            ' once.
            VB6Methods.DoEvents6()
        End If
    End Sub

    '#LPS4638
    Private Sub subVerificaArquivoEmUso()
        'OBJETIVO: Verificar se o arquivo está sendo atualizado pelo download
        On Error GoTo errEmUso

        ' Renaming the zip away and back fails if another process holds it open or the file is
        ' missing. On success the name ends up unchanged.
        Rename(funGetCaminhoArquivos() & "AtualizaPRONIMCP.zip", funGetCaminhoArquivos() & "AtualizaPRONIMCP_.zip")
        Rename(funGetCaminhoArquivos() & "AtualizaPRONIMCP_.zip", funGetCaminhoArquivos() & "AtualizaPRONIMCP.zip")
        Exit Sub
' Any rename failure lands here and is raised as error 9997.
errEmUso:
        'Não foi possível abrir o arquivo, pode estar sendo usado pelo processo de download de arquivos;
        'neste caso sair sem atualizar
        On Error GoTo 0 : Err.Raise(9997, ERROR_SOURCE, "Não foi possível abrir o arquivo " & funGetCaminhoArquivos() & "AtualizaPRONIMCP_.zip" & ", provável que o download do arquivo esteja em andamento ou o arquivo esteja sendo utilizado por outro processo.")

    End Sub

    Private Sub subAcumulaErros(ByRef parErrosArquivo() As typMsgErroAtualiza)
        'OBJETIVO: Subrotina que acumula as mensagens dos erros entre varios atributos atualizaveis que receba
        'tratamento em mais de uma funcao (atributos que aparecem em varios arquivos).
        'Tambem e usado na importacao.
        Dim varInc As Short

        'Acumular mensagens de erro gerado na atualizacao passada por parametro
        For varInc = VB6ArrayMethods.LBound6(parErrosArquivo, 1) To VB6ArrayMethods.UBound6(parErrosArquivo, 1)
            ' Only entries with a non-empty message are copied. Each one grows
            ' glfTabMsgErroCumulativo by one slot past its current upper bound, and its four
            ' fields are copied there.
            If parErrosArquivo(varInc).dsMsgErro <> "" Then
                'Pode ter feito mais de uma atualizacao, entao concateno as mensagens
                ReDim Preserve glfTabMsgErroCumulativo(VB6ArrayMethods.UBound6(glfTabMsgErroCumulativo, 1) + 1)
                glfTabMsgErroCumulativo(VB6ArrayMethods.UBound6(glfTabMsgErroCumulativo, 1)).inFuncionalidade = parErrosArquivo(varInc).inFuncionalidade
                glfTabMsgErroCumulativo(VB6ArrayMethods.UBound6(glfTabMsgErroCumulativo, 1)).dsMsgErro = parErrosArquivo(varInc).dsMsgErro
                glfTabMsgErroCumulativo(VB6ArrayMethods.UBound6(glfTabMsgErroCumulativo, 1)).idTipoErro = parErrosArquivo(varInc).idTipoErro
                glfTabMsgErroCumulativo(VB6ArrayMethods.UBound6(glfTabMsgErroCumulativo, 1)).nrSequenciaErro = parErrosArquivo(varInc).nrSequenciaErro
            End If
        Next varInc
    End Sub

End Class
