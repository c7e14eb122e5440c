' Handlers for a form that edits a calculation incidence: its code, description, linked verba and
' flags, plus three lists of incidences (available, positive, negative) and a list of verbas to
' ignore on rectification. Mouse handlers on each list record where a drag starts in
' locOrigemDragDrop (1 positive, 2 negative, 3 available) and set locBotao1 to -1 while the left
' button is down. The DragDrop handler of the target list reads that origin to pick a Move_
' routine. Other routines set the rectification checkboxes from the database, clear the form, and
' recompute sequences for entries in locVerbaPendente.
Imports SUControls.Executor
Imports Torravo.PR.Dao
Imports System.Windows.Forms
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports SULibrary


Partial Public Class clrIncidenciaCalculo
    Inherits SULibrary.SUControlador


#Region "Sub verifica Retificação de menos 13 "

    ''' <summary>
    ''' Checks the incidence code against four fixed values, then the verba against two tables. In
    ''' either case it turns chkRetificacao off and chkRetificacaoMovComplementar on, and locks
    ''' both. If neither matches, or the verba field is empty, the checkboxes are left as they are.
    ''' </summary>
    Private Sub subVerificaRetificacaoMovComplementar()

        If Me.mskcdIncidenciaCalculo.Text = "3242" _
          Or Me.mskcdIncidenciaCalculo.Text = "3243" _
          Or Me.mskcdIncidenciaCalculo.Text = "3244" _
          Or Me.mskcdIncidenciaCalculo.Text = "3074" Then
            Me.chkRetificacao.Value = 0
            Me.chkRetificacaoMovComplementar.Value = 1
            Me.chkRetificacao.Enabled = False
            Me.chkRetificacaoMovComplementar.Enabled = False
        ElseIf Not Me.mskcdVerba.Text = "" Then

            ' Val reads only the leading numeric part of the text. For example, "12A" is queried
            ' as 12.
            glbSQL = "SELECT * FROM PersonalizacaoVerba " & _
                     "WHERE TpPersonalizacao = 6 " & _
                     "AND CdVerba = " & Val(Me.mskcdVerba.Text)

            ' If the recordset cannot be opened, the routine leaves without touching any checkbox.
            If Not supCreateRecordset(glbSQL,
                                      tpBanco.Empresa,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.Leitura,
                                      glbPlataforma) Then
                Exit Sub
            End If

            ' The second query runs only when the first returns no rows. It replaces glbSnapShot,
            ' so the test below checks whichever query ran last. For example, a verba with no
            ' PersonalizacaoVerba row but a VerbaTipoProcesso row still locks the flags.
            If glbSnapShot.EOF Then
                glbSQL = "SELECT * FROM VerbaTipoProcesso " & _
                         "WHERE CdTipoProcesso = 5 " & _
                         "AND CdVerba = " & Val(Me.mskcdVerba.Text)

                If Not supCreateRecordset(glbSQL,
                                          tpBanco.Empresa,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.Leitura,
                                          glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' When the first query found a row, glbSnapShot still holds it here, so that case also
            ' reaches this block.
            If Not glbSnapShot.EOF Then
                Me.chkRetificacao.Value = 0
                Me.chkRetificacaoMovComplementar.Value = 1
                Me.chkRetificacao.Enabled = False
                Me.chkRetificacaoMovComplementar.Enabled = False

            End If
        End If

    End Sub

#End Region

#Region "Sub de limpeza de formulário"

    ''' <summary>
    ''' Returns the form to its empty state. Grava and Exclui are disabled, and the code field and
    ''' verba field are enabled again. cboValor is set to no selection, while cboSituacaoNegativo
    ''' goes back to its first entry. Any error is passed to supTrataErro.
    ''' </summary>
    Private Sub Limpa_form()
        Try

            Me.mskcdIncidenciaCalculo.Clear()
            Me.txtdsIncidenciaCalculo.Clear()
            Me.mskcdVerba.Clear()
            Me.mskcdVerba.Description = ""
            Me.chkinGravaFicha.Value = 0
            Me.chkRetificacao.Value = 0
            Me.chkRetificacaoMovComplementar.Value = 0
            Me.chkinValorPessoa.Value = 0
            Me.chkinValorPessoa.Enabled = True
            Me.mskcdVerba.Enabled = True
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = 0
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = 0
            Me.mskcdIncidenciaCalculo.Enabled = 1
            Me.cboValor.ListIndex = -1
            Me.cboSituacaoNegativo.ListIndex = 0
            Me.lstVerbaIncidenciaPositivo.Clear()
            Me.lstVerbaIncidenciaNegativo.Clear()
            Me.lstIncidencia.Clear()
            Me.lstVerbaDesprezarRetificacao.Clear()
            Me.chkinAvosProporcional13.Value = 0
            Me.chkinAvosProporcional13.Enabled = True


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Rotinas ajustes sequencia verba incidencia positiva"


    ''' <summary>
    ''' Walks locVerbaPendente from index 0. Only entries whose InAlterouSequencia is "N" are
    ''' processed. It returns 0 when it passes the last index, or -1 on the first entry whose
    ''' sequence lookup fails. Because the loop body runs before the bound check, the array must
    ''' hold at least one element.
    ''' </summary>
    Private Function Loop_Verba_Pendente_Work() As Short

        Dim Sequencia_work As Short
        Dim Sequencia_ori As Short
        Dim locIn As Short
        Dim locSnLoop As Short

        locIn = 0

        locSnLoop = -1

        Loop_Verba_Pendente_Work = 0

        Do

            If locVerbaPendente(locIn).InAlterouSequencia.Value = "N" Then

                ' The entry is marked before its sequence is computed, so a later visit to it
                ' skips it.
                locVerbaPendente(locIn).InAlterouSequencia.Value = "S"

                Sequencia_work = Sequencia_Verba_Pendente_Work(locVerbaPendente(locIn).cdVerba)

                ' The progress caption is only updated in the desktop environment.
                If supAmbienteDesktop() Then

                    Me.pnlAviso.Caption = "Aguarde... Verificando Sequência de Cálculo (" & locVerbaPendente(locIn).cdVerba & ")"

                End If

                ' A result of -1 means failure, 0 leaves the entry unchanged, and any other value
                ' is passed on with the entry's index.
                If Sequencia_work <> -1 Then

                    If Sequencia_work = 0 Then

                    Else

                        Verba_Pendente_Work(locVerbaPendente(locIn).cdVerba,
                                            Sequencia_work, locIn)

                    End If
                Else

                    ' The failing entry is tagged "ERRO" and the scan stops, so entries after it
                    ' are left unprocessed.
                    locVerbaPendente(locIn).InAlterouSequencia.Value = "ERRO"

                    Loop_Verba_Pendente_Work = -1

                    Exit Do

                End If
            End If

            locIn = locIn + 1

            ' UBound6 is read again on every pass. If the array grows during Verba_Pendente_Work,
            ' the new entries are visited too.
            If locIn > VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1) Then

                locSnLoop = 0

            End If

        Loop While locSnLoop = -1

    End Function

#End Region

#Region " lstIncidencia "

    ''' <summary>
    ''' A plain click clears the button flag and ends any drag on this list (Drag 2), so a click
    ''' alone never starts a move.
    ''' </summary>
    Sub lstIncidencia_Click()

        Try
            locBotao1 = 0

            If supAmbienteDesktop() Then
                CObj(lstIncidencia).Drag(2)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Moves the selected incidence to the positive list only if funValidaIncidencia accepts it for
    ''' the current verba. Text is read before RemoveItem because removing the item would change the
    ''' selection.
    ''' </summary>
    Sub lstIncidencia_DblClick()

        Try

            Dim locIn As Short

            locIn = Me.lstIncidencia.ListIndex

            If funValidaIncidencia(Me.mskcdVerba.Text,
                                   lstIncidencia.List(locIn)) Then

                Me.lstVerbaIncidenciaPositivo.AddItem(Me.lstIncidencia.Text)

                Me.lstIncidencia.RemoveItem(locIn)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Dropping onto the available list brings the item back from the negative list (origin 2) or
    ''' the positive list (origin 1). With origin 3 (the list dropped on itself) or 0, nothing
    ''' moves.
    ''' </summary>
    Public Sub lstIncidencia_DragDrop(ByRef Source As Control,
                                      ByRef x As Single,
                                      ByRef Y As Single)

        Try


            If locOrigemDragDrop = 2 Then

                Move_VerbaIncidenciaNegativo()

            ElseIf locOrigemDragDrop = 1 Then

                Move_VerbaIncidenciaPositivo()

            End If

            ' This ends the drag on the positive list's control, whatever the origin was.
            If supAmbienteDesktop() Then

                CObj(Me.lstVerbaIncidenciaPositivo).Drag(2)

            End If

            locBotao1 = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Pressing Enter calls both Move_IncidenciaVerbaPositivo and Move_IncidenciaVerbaNegativo, in
    ''' that order.
    ''' </summary>
    Sub lstIncidencia_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = 13 Then

                Move_IncidenciaVerbaPositivo()

                Move_IncidenciaVerbaNegativo()

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only the left button (1) arms a drag. The origin 3 set here tells the target's DragDrop that
    ''' the item came from the available list.
    ''' </summary>
    Sub lstIncidencia_MouseDown(ByRef Button As Short,
                                ByRef Shift As Short,
                                ByRef x As Single,
                                ByRef Y As Single)

        Try

            If Button = 1 Then

                locBotao1 = -1

                locOrigemDragDrop = 3

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A drag begins only while the list has items and the left button has been held since
    ''' MouseDown. Outside the desktop environment the origin is still recorded, but no drag is
    ''' started.
    ''' </summary>
    Sub lstIncidencia_MouseMove(ByRef Button As Short,
                                ByRef Shift As Short,
                                ByRef x As Single,
                                ByRef Y As Single)

        Try

            If Me.lstIncidencia.ListCount > 0 Then

                If locBotao1 = -1 Then

                    If supAmbienteDesktop() Then

                        CObj(Me.lstIncidencia).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)

                    End If

                    locOrigemDragDrop = 3

                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Releasing the button clears both the flag and the origin, and ends any drag on this list.
    ''' </summary>
    Sub lstIncidencia_MouseUp(ByRef Button As Short,
                              ByRef Shift As Short,
                              ByRef x As Single,
                              ByRef Y As Single)

        Try
            locBotao1 = 0

            locOrigemDragDrop = 0

            If supAmbienteDesktop() Then

                CObj(Me.lstIncidencia).Drag(2)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " lstVerbaIncidenciaNegativo "

    ''' <summary>
    ''' Same as the other Click handlers: clears the button flag and ends any drag on this list.
    ''' </summary>
    Sub lstVerbaIncidenciaNegativo_Click()

        Try

            locBotao1 = 0

            If supAmbienteDesktop() Then

                CObj(Me.lstVerbaIncidenciaNegativo).Drag(2)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking returns the selected item to the available list. It is first removed from
    ''' the verbas-to-ignore list through subRetiraVerbaDesprezar, so that list holds no item that
    ''' left the negative list.
    ''' </summary>
    Sub lstVerbaIncidenciaNegativo_DblClick()

        Try

            Dim locIn As Short

            locIn = Me.lstVerbaIncidenciaNegativo.ListIndex

            subRetiraVerbaDesprezar(Me.lstVerbaIncidenciaNegativo.Text)

            Me.lstIncidencia.AddItem(Me.lstVerbaIncidenciaNegativo.Text)

            Me.lstVerbaIncidenciaNegativo.RemoveItem(locIn)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' An item dragged from the positive list (origin 1) moves across to the negative list. Any
    ''' other origin, including 0, is handled as a move from the available list.
    ''' </summary>
    Sub lstVerbaIncidenciaNegativo_DragDrop(ByRef Source As Control,
                                            ByRef x As Single,
                                            ByRef Y As Single)
        Try


            If locOrigemDragDrop = 1 Then

                Move_IncidenciaPositivoNegativo()

            Else

                Move_IncidenciaVerbaNegativo()

            End If

            If supAmbienteDesktop() Then

                CObj(Me.lstIncidencia).Drag(2)

            End If

            locBotao1 = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Enter sends the selected item back to the available list.
    ''' </summary>
    Sub lstVerbaIncidenciaNegativo_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = 13 Then

                Move_VerbaIncidenciaNegativo()

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The left button arms a drag from the negative list (origin 2).
    ''' </summary>
    Sub lstVerbaIncidenciaNegativo_MouseDown(ByRef Button As Short,
                                             ByRef Shift As Short,
                                             ByRef x As Single,
                                             ByRef Y As Single)

        Try

            If Button = 1 Then

                locBotao1 = -1

                locOrigemDragDrop = 2

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A drag starts only when the list is not empty and the button is held.
    ''' </summary>
    Sub lstVerbaIncidenciaNegativo_MouseMove(ByRef Button As Short,
                                             ByRef Shift As Short,
                                             ByRef x As Single,
                                             ByRef Y As Single)

        Try

            If Me.lstVerbaIncidenciaNegativo.ListCount > 0 Then

                If locBotao1 = -1 Then

                    If supAmbienteDesktop() Then

                        CObj(Me.lstVerbaIncidenciaNegativo).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)

                    End If

                    locOrigemDragDrop = 2

                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the drag state and ends any drag on the negative list.
    ''' </summary>
    Sub lstVerbaIncidenciaNegativo_MouseUp(ByRef Button As Short,
                                           ByRef Shift As Short,
                                           ByRef x As Single,
                                           ByRef Y As Single)

        Try

            locBotao1 = 0

            locOrigemDragDrop = 0

            If supAmbienteDesktop() Then

                CObj(Me.lstVerbaIncidenciaNegativo).Drag(2)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " lstVerbaDesprezarRetificacao "

    ''' <summary>
    ''' Double-clicking simply drops the selected verba from the ignore list. It is not moved to any
    ''' other list.
    ''' </summary>
    Sub lstVerbaDesprezarRetificacao_DblClick()

        Try

            With Me.lstVerbaDesprezarRetificacao

                .RemoveItem(.ListIndex)

            End With

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only items from the positive list (1) or the negative list (2) can be dropped here. A drag
    ''' from the available list (3) is ignored.
    ''' </summary>
    Sub lstVerbaDesprezarRetificacao_DragDrop(ByRef Source As Control,
                                              ByRef x As Single,
                                              ByRef Y As Single)
        Try


            If locOrigemDragDrop = 1 Then

                Move_VerbaDesprezarPositivo()

            ElseIf locOrigemDragDrop = 2 Then

                Move_VerbaDesprezarNegativo()

            End If

            If supAmbienteDesktop() Then

                CObj(Me.lstIncidencia).Drag(2)

            End If

            locBotao1 = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Enter removes the selected entry, the same as a double-click.
    ''' </summary>
    Sub lstVerbaDesprezarRetificacao_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = 13 Then

                With Me.lstVerbaDesprezarRetificacao

                    .RemoveItem(.ListIndex)

                End With

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " lstVerbaIncidenciaPositivo "

    ''' <summary>
    ''' Clears the button flag and ends any drag on the positive list.
    ''' </summary>
    Sub lstVerbaIncidenciaPositivo_Click()

        Try
            locBotao1 = 0

            If supAmbienteDesktop() Then

                CObj(Me.lstVerbaIncidenciaPositivo).Drag(2)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking removes the item from the ignore list, puts it back in the available list,
    ''' and deletes it from the positive list, in that order.
    ''' </summary>
    Sub lstVerbaIncidenciaPositivo_DblClick()

        Try

            Dim locIn As Short

            locIn = Me.lstVerbaIncidenciaPositivo.ListIndex

            subRetiraVerbaDesprezar(Me.lstVerbaIncidenciaPositivo.Text)

            Me.lstIncidencia.AddItem(Me.lstVerbaIncidenciaPositivo.Text)

            Me.lstVerbaIncidenciaPositivo.RemoveItem(locIn)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' An item dragged from the negative list (origin 2) moves to the positive list. Any other
    ''' origin is handled as a move from the available list.
    ''' </summary>
    Sub lstVerbaIncidenciaPositivo_DragDrop(ByRef Source As Control,
                                            ByRef x As Single,
                                            ByRef Y As Single)
        Try


            If locOrigemDragDrop = 2 Then

                Move_IncidenciaNegativoPositivo()

            Else

                Move_IncidenciaVerbaPositivo()

            End If

            If supAmbienteDesktop() Then

                CObj(Me.lstIncidencia).Drag(2)

            End If

            locBotao1 = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Enter sends the selected item back to the available list.
    ''' </summary>
    Sub lstVerbaIncidenciaPositivo_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = 13 Then

                Move_VerbaIncidenciaPositivo()

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The left button arms a drag from the positive list (origin 1).
    ''' </summary>
    Sub lstVerbaIncidenciaPositivo_MouseDown(ByRef Button As Short,
                                             ByRef Shift As Short,
                                             ByRef x As Single,
                                             ByRef Y As Single)

        Try

            If Button = 1 Then

                locBotao1 = -1

                locOrigemDragDrop = 1

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A drag starts only when the list is not empty and the button is held.
    ''' </summary>
    Sub lstVerbaIncidenciaPositivo_MouseMove(ByRef Button As Short,
                                             ByRef Shift As Short,
                                             ByRef x As Single,
                                             ByRef Y As Single)

        Try

            If Me.lstVerbaIncidenciaPositivo.ListCount > 0 Then

                If locBotao1 = -1 Then

                    If supAmbienteDesktop() Then

                        CObj(Me.lstVerbaIncidenciaPositivo).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)

                    End If

                    locOrigemDragDrop = 1

                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the drag state and ends any drag on the positive list.
    ''' </summary>
    Sub lstVerbaIncidenciaPositivo_MouseUp(ByRef Button As Short,
                                           ByRef Shift As Short,
                                           ByRef x As Single,
                                           ByRef Y As Single)

        Try
            locBotao1 = 0

            locOrigemDragDrop = 0

            If supAmbienteDesktop() Then

                CObj(Me.lstVerbaIncidenciaPositivo).Drag(2)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

End Class
