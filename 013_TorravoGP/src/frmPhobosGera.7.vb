' Drives a file-generation screen: on load it fills default employee-selection criteria and the
' reference period, the button bar routes "Seleciona" to the period dialog and "Gera" to Gera, and
' each generated record can be logged to PHOBOSHISTORICOGERACAO. Form-level fields carry state
' between handlers: locDtCompetencia holds the period start, locRegProcesso and locchave feed the
' history row, and locCancela is raised by the cancel button or Escape. A group of checkboxes
' picks which record types to generate, with box 0 as select-all and box 8 as the parent of boxes
' 9 to 12.
Imports VB = Microsoft.VisualBasic
Imports GP.GPForms
Imports GP.Phobos
Imports SULibrary
Imports VBLibrary


Partial Friend Class frmPhobosGera
    Inherits frmBase

    ''' <summary>
    ''' Writes one history row inside its own transaction. cdChave takes the form field locchave and
    ''' SqMovimento takes locRegProcesso, so both must be set before the call; only parCdRegistro
    ''' and parLocRegistro come from the arguments.
    ''' </summary>
    Private Sub subGravaHistoricoGeracao(ByVal parCdRegistro As Short, ByVal parCdChave As Object, ByVal parLocRegistro As String)
        On Error GoTo trata_erro

        supBeginTrans()

        glbSQL = "INSERT INTO PHOBOSHISTORICOGERACAO ("
        glbSQL = glbSQL & "SqGeracao, "
        glbSQL = glbSQL & "cdRegistro, "
        glbSQL = glbSQL & "SqMovimento, "
        glbSQL = glbSQL & "cdChave, "
        glbSQL = glbSQL & "DsConteudo, "
        glbSQL = glbSQL & "dtCompetencia, "
        glbSQL = glbSQL & "dtGravacao) VALUES ("

        ' SqGeracao is always written as 1.
        glbSQL = glbSQL & 1 & ", "
        glbSQL = glbSQL & parCdRegistro & ","
        glbSQL = glbSQL & locRegProcesso & ", "
        ' Text values have embedded quotes doubled and are wrapped in double quotes, and dates use
        ' # delimiters in month/day/year order, the Jet/Access literal form, independent of the
        ' regional day/month order used elsewhere on the form.
        glbSQL = glbSQL & """" & modSULIB.supDuplicaAspas(locchave) & """" & ", "
        glbSQL = glbSQL & """" & modSULIB.supDuplicaAspas(parLocRegistro) & """" & ", "
        glbSQL = glbSQL & "#" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#, "
        ' Only the date of recording is stored; the mm/dd/yyyy format drops the time of day.
        glbSQL = glbSQL & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#)"

        ' A failed insert is routed to the handler, which rolls the transaction back before
        ' deciding what to do.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SCN_Dynaset, glbPlataforma) Then GoTo trata_erro
        supCommitTrans()

        Exit Sub
trata_erro:
        supRollback()

        ' A result of 1 re-runs the failing statement with Resume; 2 clears the form, restores the
        ' pointer and leaves; any other value falls through and the sub ends.
        Select Case supVerificaErro(VB.Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Box 0 copies its state to boxes 1 to 12, then box 8 governs 9 to 12. Because the
    ''' clear-children step runs before the check-parent step, ticking box 10 while 8 is clear sets
    ''' 10 back to 0, and 8 stays clear.
    ''' </summary>
    Private Sub chkArquivo_Click(ByRef Index As Short)
        Try

            If Index = 0 Then
                chkArquivo(1).Value = Me.chkArquivo(0).Value
                chkArquivo(2).Value = Me.chkArquivo(0).Value
                chkArquivo(3).Value = Me.chkArquivo(0).Value
                chkArquivo(4).Value = Me.chkArquivo(0).Value
                chkArquivo(5).Value = Me.chkArquivo(0).Value
                chkArquivo(6).Value = Me.chkArquivo(0).Value
                chkArquivo(7).Value = Me.chkArquivo(0).Value
                chkArquivo(8).Value = Me.chkArquivo(0).Value
                chkArquivo(9).Value = Me.chkArquivo(0).Value
                chkArquivo(10).Value = Me.chkArquivo(0).Value
                chkArquivo(11).Value = Me.chkArquivo(0).Value
                chkArquivo(12).Value = Me.chkArquivo(0).Value
            End If

            If chkArquivo(8).Value = 0 Then
                chkArquivo(9).Value = Me.chkArquivo(8).Value
                chkArquivo(10).Value = Me.chkArquivo(8).Value
                chkArquivo(11).Value = Me.chkArquivo(8).Value
                chkArquivo(12).Value = Me.chkArquivo(8).Value
            End If

            If chkArquivo(9).Value = 1 Then chkArquivo(8).Value = 1
            If chkArquivo(10).Value = 1 Then chkArquivo(8).Value = 1
            If chkArquivo(11).Value = 1 Then chkArquivo(8).Value = 1
            If chkArquivo(12).Value = 1 Then chkArquivo(8).Value = 1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only warns; the checkbox values are not changed here.
    ''' </summary>
    Private Sub chkArquivo_Leave(ByRef Index As Short)
        Try
            If supValidaCampo(chkArquivo(Index)) = False Then Exit Sub

            If (Index = 9 Or Index = 10 Or Index = 11 Or Index = 12) And chkArquivo(8).Value = 0 Then
                supSMsgBox("Para selecionar está opção deverá selecionar o registro 8!", 48)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
                Case "Gera"
                    Call Gera()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the cancel flag without asking, unlike cmdCancelaProcesso.
    ''' </summary>
    Private Sub cmdCancela_Click()
        Try
            locCancela = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Try
            ' A reply of 6 is Yes; answering No resets locCancela to False even if an earlier
            ' request had set it.
            If supFMsgBox("M0001 - Confirma a Cancelamento?", 36, 0) = 6 Then
                locCancela = True
            Else
                locCancela = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try
            ' Keeps a normal pointer over the cancel button so it stays clickable-looking while
            ' the rest of the form may show the hourglass.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the period text from the selection data instead of blanking it, keeps both date
    ''' fields read-only so the period changes only through the selection dialog, and zeroes the
    ''' record counters.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            LimpaForm()
            mskdtInicio.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskDtFim.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            mskdtInicio.Enabled = False
            mskDtFim.Enabled = False
            chkAtualizaMovimento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            locArquivo.Value = ""
            LocTotalReg = 0
            locRegProcesso = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()
        Try
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtInicio.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskDtFim.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            ' The mask holds month/year, so prefixing "01/" turns the start and end months into
            ' day-one dates, e.g. "07/yyyy" becomes "01/07/yyyy".
            locDtCompetencia = "01/" & mskdtInicio.FormattedText
            locDtCompetenciaAte = "01/" & mskDtFim.FormattedText
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Returns -1 when valid and 0 on the first failing check; only the start field is checked, and
    ''' each failure shows a message and sends focus back to the Seleciona button.
    ''' </summary>
    Private Function ConsisteData(ByVal ParNomeCampo As String) As Short
        ConsisteData = -1

        If VB6Methods.IsDate6("01/" & mskdtInicio.FormattedText) = False Then
            supSMsgBox("Data referência inválida!", 48)
            ConsisteData = 0
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
        ElseIf (Val(Mid(mskdtInicio.FormattedText, 1, 2)) > 12) Then
            supSMsgBox("Data referência fora do limite", 48)
            ConsisteData = 0
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
        ElseIf (Val(Mid(mskdtInicio.FormattedText, 4, 4)) > VB.Year(Now)) Then
            supSMsgBox("Ano referência maior que ano corrente", 48)
            ConsisteData = 0
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
        End If
    End Function


    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = System.Windows.Forms.Keys.Escape Then
                ' Escape only requests cancellation while the notice panel shows text and no
                ' cancel is already pending.
                If pnlAviso.Caption <> "" And Not locCancela Then
                    locCancela = True
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Function VerificaAfastamento(ByVal PDataIni, ByVal PDataFim) As String
    End Function

    Private Sub Form_Load()
        Try
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me)
            LimpaForm()
            LocSeparador = ""

            ' The temporary table name comes from seconds since midnight rounded to six digits, so
            ' a Timer of 3725.4 gives "TMP003725".
            LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' Atribui valores default para o seleciona
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' Adding one month and subtracting one day gives the last day of the month when
            ' glbDtRef is the first of a month, e.g. the 1st of a 30-day month yields day 30.
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            locDtCompetencia = glbDtRef
            mskdtInicio.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskDtFim.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()
    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Any error while closing is swallowed so that unloading continues.
            snpWork.Close()
        Catch
        End Try
    End Sub

End Class
