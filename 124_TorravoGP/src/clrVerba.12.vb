' Handles the mouse, keyboard and double-click events of the list boxes in this controller, moving
' items between lstProcesso and lstTipoProcesso and between lstIncidencia and the positive and
' negative incidence lists. The mouse handlers share two fields. locBotao1 records a left-button
' press so that MouseMove starts a drag. locOrigemDragDrop records which list a drag came from (1
' positive, 2 negative, 3 lstIncidencia, 0 after some releases), so the incidence DragDrop
' handlers can pick the matching move routine. Drag calls run only when supAmbienteDesktop is
' true, item-moving handlers return early while locProcessando is set, and each event handler
' passes exceptions to supTrataErro.
Imports SULibrary

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

    'Controla a origem do "DragDrop" para verificar se eh valida a operacao


    Public Sub lstIncidencia_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' Returns without moving anything while locProcessando is set; the click and mouse
            ' handlers have no such guard.
            If locProcessando Then Exit Sub

            ' Enter calls both moves on the same key press, the positive one first and then the
            ' negative one.
            If KeyCode = System.Windows.Forms.Keys.Enter Then
                Move_IncidenciaVerbaPositivo()
                Move_IncidenciaVerbaNegativo()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Only button 1 arms a drag. It sets locBotao1 for MouseMove and marks lstIncidencia as source
    ''' 3, which the incidence DragDrop handlers treat like any value other than 1 or 2: they use
    ''' the move out of lstIncidencia.
    ''' </summary>
    Public Sub lstIncidencia_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If Button = 1 Then 'Botao da esquerda
                locBotao1 = True
                locOrigemDragDrop = 3

            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstIncidencia_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If locBotao1 Then 'Botao da esquerda

                If supAmbienteDesktop() Then
                    ' Each mouse move with the button still held calls Drag with vbBeginDrag
                    ' again.
                    CObj(lstIncidencia).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)

                End If

                ' The source is stored even outside the desktop environment, so the DragDrop
                ' handlers still see the right origin.
                locOrigemDragDrop = 3

            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstIncidencia_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Release clears the button flag and resets the source to 0, so a later MouseMove
            ' cannot start a drag without a fresh left-button press.
            locBotao1 = False
            locOrigemDragDrop = 0

            If supAmbienteDesktop() Then
                ' Drag(2) is the end-drag value of the same DragConstants enumeration used for
                ' vbBeginDrag.
                CObj(lstIncidencia).Drag(2)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub lstProcesso_Click()
        Try
            ' A plain click clears the button flag (0 is False), so the MouseMove that follows a
            ' click does not begin a drag.
            locBotao1 = 0
            If supAmbienteDesktop() Then
                CObj(lstProcesso).Drag(2)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstProcesso_DblClick()

        Try
            Dim locIndex As Short


            If locProcessando Then Exit Sub
            ' The selected index is read before anything changes. The selected text is then
            ' appended to lstTipoProcesso and the item at that index is removed here, so one item
            ' moves per double-click.
            locIndex = lstProcesso.ListIndex
            lstTipoProcesso.AddItem(lstProcesso.Text)
            lstProcesso.RemoveItem(locIndex)


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub lstProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        Try
            If locProcessando Then Exit Sub

            ' A drop on lstProcesso uses the same routine as Enter on lstTipoProcesso. A drop on
            ' lstTipoProcesso and Enter on lstProcesso both use Move_Processo_TipoProcesso.
            Move_TipoProcesso_Processo()
            If supAmbienteDesktop() Then
                CObj(lstProcesso).Drag(2)

            End If

            ' Clearing the flag after the drop stops MouseMove from starting another drag before
            ' the next button press.
            locBotao1 = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub lstProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If locProcessando Then Exit Sub

            If KeyCode = System.Windows.Forms.Keys.Enter Then
                Move_Processo_TipoProcesso()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub lstProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If Button = 1 Then 'Botao da esquerda
                ' Unlike the incidence lists, this handler leaves locOrigemDragDrop unchanged,
                ' because the drops on lstProcesso and lstTipoProcesso never read it.
                locBotao1 = True

            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub lstProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If locBotao1 Then 'Botao da esquerda

                If supAmbienteDesktop() Then
                    ' While the flag is set, every mouse move asks lstProcesso to begin a drag.
                    CObj(lstProcesso).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)

                End If


            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Only the button flag is cleared here; the drag source is left as it was.
            locBotao1 = False

            If supAmbienteDesktop() Then
                CObj(lstProcesso).Drag(2)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub lstTipoProcesso_Click()
        Try
            ' Resets the button flag on click, as the other lists do.
            locBotao1 = 0
            If supAmbienteDesktop() Then
                CObj(lstProcesso).Drag(2)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstTipoProcesso_DblClick()
        Try
            Dim locIndex As Short


            If locProcessando Then Exit Sub
            ' Mirror of lstProcesso's double-click. The index is saved first, the text is added to
            ' lstProcesso, and the Short index is widened with CInt for RemoveItem.
            locIndex = lstTipoProcesso.ListIndex
            lstProcesso.AddItem(lstTipoProcesso.Text)
            lstTipoProcesso.RemoveItem(CInt(locIndex))

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstTipoProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        Try
            If locProcessando Then Exit Sub

            ' Shares Move_Processo_TipoProcesso with Enter on lstProcesso.
            Move_Processo_TipoProcesso()
            If supAmbienteDesktop() Then
                CObj(lstProcesso).Drag(2)

            End If

            locBotao1 = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstTipoProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If locProcessando Then Exit Sub

            If KeyCode = System.Windows.Forms.Keys.Enter Then
                ' Enter here moves items with the same routine as a drop on lstProcesso.
                Move_TipoProcesso_Processo()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub lstTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If Button = 1 Then 'Botao da esquerda
                ' Arms the drag for MouseMove; no source number is recorded for this list.
                locBotao1 = True

            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub lstTipoProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If locBotao1 Then 'Botao da esquerda

                If supAmbienteDesktop() Then
                    ' Begins the drag from lstTipoProcesso while the left button stays down.
                    CObj(lstTipoProcesso).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)

                End If


            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstTipoProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Release clears the flag and ends any drag on lstTipoProcesso.
            locBotao1 = False

            If supAmbienteDesktop() Then
                CObj(lstTipoProcesso).Drag(2)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub lstVerbaIncidenciaNegativo_Click()
        Try
            ' Click clears the flag and ends any drag on the negative list.
            locBotao1 = 0
            If supAmbienteDesktop() Then
                CObj(lstVerbaIncidenciaNegativo).Drag(2)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaNegativo_DblClick()
        Try
            Dim locIndex As Short


            If locProcessando Then Exit Sub

            ' The index is captured before the guards; removal later uses it after the text has
            ' been added to lstIncidencia.
            locIndex = lstVerbaIncidenciaNegativo.ListIndex

            ' Text containing 3242 never leaves this list by double-click.
            If InStr(lstVerbaIncidenciaNegativo.Text, "3242") > 0 Then Exit Sub
            ' Text containing 3243 moves only when mskcdVerba holds 1245, 1252 or 1045, and text
            ' containing 3244 only when it holds 1005 or 1007; any other text moves freely. For
            ' example, an item containing 3244 goes back to lstIncidencia with code "1007" but
            ' stays with code "1000".
            If InStr(lstVerbaIncidenciaNegativo.Text, "3243") > 0 Then
                If Not (mskcdVerba.Text = "1245" Or _
                    mskcdVerba.Text = "1252" Or _
                    mskcdVerba.Text = "1045") Then
                    Exit Sub
                End If
            ElseIf InStr(lstVerbaIncidenciaNegativo.Text, "3244") > 0 Then
                If Not (mskcdVerba.Text = "1005" Or _
                   mskcdVerba.Text = "1007") Then
                    Exit Sub
                End If
            End If

            ''adicionar novo item pois é clicado na origem
            lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.Text)
            lstVerbaIncidenciaNegativo.RemoveItem(locIndex)


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaNegativo_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        Try
            If locProcessando Then Exit Sub

            ' Source 1 means the drag started on the positive list, so the item moves from the
            ' positive list to the negative one. Any other source, such as 3 from lstIncidencia,
            ' uses the move out of lstIncidencia.
            If locOrigemDragDrop = 1 Then 'Origem da funcao foi Inclusão Positiva
                Move_IncidenciaPositivoNegativo()
            Else
                Move_IncidenciaVerbaNegativo()
            End If

            If supAmbienteDesktop() Then
                CObj(lstIncidencia).Drag(2)

            End If

            ' The flag is cleared after the move so the next mouse move does not restart a drag.
            locBotao1 = 0
            If Val(mskFormula.Text) = 0 Then
                Exit Sub

            ElseIf mskFormula.Text = "0" Then
                Exit Sub

            End If

            If locOrigemDragDrop = 1 Then
                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaNegativo_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If locProcessando Then Exit Sub

            If KeyCode = System.Windows.Forms.Keys.Enter Then
                ' Enter moves items with Move_VerbaIncidenciaNegativo; a double-click uses its own
                ' guarded move instead.
                Move_VerbaIncidenciaNegativo()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaNegativo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If Button = 1 Then 'Botao da esquerda
                locBotao1 = True
                ' Source 2 tells the positive list's DragDrop to use
                ' Move_IncidenciaNegativoPositivo.
                locOrigemDragDrop = 2

            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaNegativo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If locBotao1 Then 'Botao da esquerda

                If supAmbienteDesktop() Then
                    CObj(lstVerbaIncidenciaNegativo).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)

                End If

                ' Re-marks source 2 on every move while the button is held.
                locOrigemDragDrop = 2

            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub lstVerbaIncidenciaNegativo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            locBotao1 = False

            ' Release resets the source to 0, so a later drop that is not preceded by a new
            ' MouseDown falls to the move out of lstIncidencia.
            locOrigemDragDrop = 0

            If supAmbienteDesktop() Then
                CObj(lstVerbaIncidenciaNegativo).Drag(2)

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaPositivo_Click()
        Try
            ' Click clears the flag and ends any drag on the positive list.
            locBotao1 = 0
            If supAmbienteDesktop() Then
                CObj(lstVerbaIncidenciaPositivo).Drag(2)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaPositivo_DblClick()
        Try
            Dim locIndex As Short


            If locProcessando Then Exit Sub

            locIndex = lstVerbaIncidenciaPositivo.ListIndex

            ' Uses the same text and code guards as the negative list's double-click. For example,
            ' an item containing 3243 moves only when mskcdVerba is 1245, 1252 or 1045.
            If InStr(lstVerbaIncidenciaPositivo.Text, "3242") > 0 Then Exit Sub
            If InStr(lstVerbaIncidenciaPositivo.Text, "3243") > 0 Then
                If Not (mskcdVerba.Text = "1245" Or _
                    mskcdVerba.Text = "1252" Or _
                    mskcdVerba.Text = "1045") Then
                    Exit Sub
                End If
            ElseIf InStr(lstVerbaIncidenciaPositivo.Text, "3244") > 0 Then
                If Not (mskcdVerba.Text = "1005" Or _
                   mskcdVerba.Text = "1007") Then
                    Exit Sub
                End If
            End If


            ''adicionar novo item pois é clicado na origem
            lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.Text)
            lstVerbaIncidenciaPositivo.RemoveItem(locIndex)

            ' After the move, RubricaAtualizaCampos runs before RubricaHabilitaCampos; the
            ' negative list's double-click calls neither.
            RubricaAtualizaCampos()
            RubricaHabilitaCampos()


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaPositivo_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        Try
            If locProcessando Then Exit Sub

            ' The checks read the selected text of lstIncidencia, whichever list the drag came
            ' from. Text containing 3242 is accepted only when cboCategoria has index 0 selected.
            If InStr(lstIncidencia.Text, "3242") > 0 Then
                If cboCategoria.ListIndex <> 0 Then Exit Sub
            ElseIf InStr(lstIncidencia.Text, "3243") > 0 Then
                ' Text containing 3243 is refused when the category index is not 1 or when
                ' mskcdVerba is 1245, 1252 or 1045. With index 1 and code "1000" the move goes
                ' ahead; with index 1 and code "1245" it stops.
                If Not (cboCategoria.ListIndex = 1) Or _
                   mskcdVerba.Text = "1245" Or _
                   mskcdVerba.Text = "1252" Or _
                   mskcdVerba.Text = "1045" Then
                    Exit Sub
                End If
            ElseIf InStr(lstIncidencia.Text, "3244") > 0 Then
                ' Text containing 3244 likewise needs category index 3 and a code other than 1005
                ' or 1007.
                If Not (cboCategoria.ListIndex = 3) Or _
                   mskcdVerba.Text = "1005" Or _
                   mskcdVerba.Text = "1007" Then
                    Exit Sub
                End If
            End If

            ' Source 2 means the item comes from the negative list; any other value moves it from
            ' lstIncidencia.
            If locOrigemDragDrop = 2 Then

                Move_IncidenciaNegativoPositivo()

            Else
                Move_IncidenciaVerbaPositivo()

            End If

            If supAmbienteDesktop() Then
                CObj(lstIncidencia).Drag(2)

            End If

            ' Clearing the flag after the drop stops the next MouseMove from beginning a drag.
            locBotao1 = 0

            If Val(mskFormula.Text) = 0 Then
                Exit Sub

            ElseIf mskFormula.Text = "0" Then
                Exit Sub

            End If

            If locOrigemDragDrop = 1 Then
                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaPositivo_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If locProcessando Then Exit Sub

            If KeyCode = System.Windows.Forms.Keys.Enter Then
                ' Enter moves items with Move_VerbaIncidenciaPositivo, skipping the text guards of
                ' the double-click.
                Move_VerbaIncidenciaPositivo()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaPositivo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If Button = 1 Then 'Botao da esquerda
                locBotao1 = True
                ' Source 1 makes the negative list's DragDrop use Move_IncidenciaPositivoNegativo.
                locOrigemDragDrop = 1

            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaPositivo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If locBotao1 Then 'Botao da esquerda

                If supAmbienteDesktop() Then
                    CObj(lstVerbaIncidenciaPositivo).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)

                End If

                ' Source 1 is stored again on every move while the button is held.
                locOrigemDragDrop = 1

            Else

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub lstVerbaIncidenciaPositivo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Release clears only the button flag; the source stays 1 until another MouseDown
            ' changes it.
            locBotao1 = False

            If supAmbienteDesktop() Then
                CObj(lstVerbaIncidenciaPositivo).Drag(2)

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Returns the next sqCalculo value for Verba, computed as the current maximum plus one. It has
    ''' no error handler, so failures inside it reach the caller.
    ''' </summary>
    Private Function Maior_Sequencia() As Short
        Dim prRecordset As VBLibrary.DAORecordset

        ' Opens a read-only query for the largest sqCalculo; if the recordset cannot be created,
        ' the result is 0.
        If Not supCreateRecordset("SELECT Max(sqCalculo) as MaiorSequencia from Verba ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsConsulta, SULibrary.modSUSQL.glbPlataforma, prRecordset) Then
            prRecordset.Close()
            Maior_Sequencia = 0

        Else
            ' Gives 1 when there are no rows or Max returns Null, as it does on an empty table.
            If prRecordset.EOF Then
                Maior_Sequencia = 1

            Else
                If IsNull(prRecordset("MaiorSequencia").Value) Then
                    Maior_Sequencia = 1

                Else
                    ' For example, a maximum of 41 gives 42. A maximum of 32767 overflows the
                    ' Short result and raises an error to the caller.
                    Maior_Sequencia = prRecordset("MaiorSequencia").Value + 1

                End If

            End If

            ' The recordset is closed on every path that opened it, before the function returns.
            prRecordset.Close()

        End If

    End Function

End Class
