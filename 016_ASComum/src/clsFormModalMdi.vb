' Shows a VB6Form as an owned, non-MDI window of a parent form, optionally after funValidaMenu
' accepts a menu entry. Exibe builds the form from a factory and shows it modeless,
' ExibeFormulario shows it modally through subExibeFormulario, and ExibeFormulario2 disables the
' parent and pumps messages until the form unloads. The shown form is kept in glfForm, whose
' Unload ends that wait loop. glfFormPai's Unload unloads the child and stops the parent being
' re-enabled. Any exception is reported as a translated critical message box.
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Events

Public Class clsFormModalMdi

    ''' <summary>
    ''' Form currently being shown, declared WithEvents so its Unload can end the wait loop; each
    ''' call replaces it, so one instance tracks one form at a time.
    ''' </summary>
    Private WithEvents glfForm As VB6Form
    Private WithEvents glfFormPai As VB6Form
    ''' <summary>
    ''' True while the ExibeFormulario2 wait loop must keep running; only glfForm_Unload sets it
    ''' False.
    ''' </summary>
    Private glfFormAtivo As Boolean
    ''' <summary>
    ''' Cleared when the parent unloads, so the wait loop neither re-enables nor focuses a parent
    ''' that is closing.
    ''' </summary>
    Private glfHabilitarFormPai As Boolean

    Public Event ExibindoFormulario(parFormExibir As VB6Form)

    Public Sub Exibe(parFormPai As VB6Form, parFormExibir As Func(Of VB6Form), Optional parMenuFormExibir As Object = Nothing, Optional parForms As Object = Nothing, Optional parMetodoHabilitacao As String = Nothing, Optional parMetodoExibe As String = Nothing)
        Try

            If Not parFormExibir Is Nothing Then

                If Not parMenuFormExibir Is Nothing Then
                    ' A menu entry that fails validation ends the call before the factory runs, so
                    ' no form is created.
                    If Not funValidaMenu(parMenuFormExibir) Then Exit Sub
                End If

                glfForm = parFormExibir.Invoke

                glfForm.MDIChild = False
                ' As owner, the parent keeps this window above it without making it an MDI child.
                CType(glfForm, Form).Owner = parFormPai

                ' Mode 0 is modeless, so Exibe returns at once.
                glfForm.Show(0)

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub ExibeFormulario(parFormPai As Object, parFormExibir As VB6Form, Optional parMenuFormExibir As Object = Nothing, Optional parMetodoHabilitacao As String = Nothing, Optional parMetodoExibe As String = Nothing)
        Try

            If Not parMenuFormExibir Is Nothing Then
                If Not funValidaMenu(parMenuFormExibir) Then Exit Sub
            End If

            glfForm = parFormExibir

            subExibeFormulario(parFormPai, parMenuFormExibir, parMetodoHabilitacao, parMetodoExibe)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub ExibeFormulario2(parFormPai As Object, parFormExibir As VB6Form, Optional parMenuFormExibir As Object = Nothing, Optional parMetodoHabilitacao As String = Nothing, Optional parMetodoExibe As String = Nothing)
        Try

            If Not parMenuFormExibir Is Nothing Then
                If Not funValidaMenu(parMenuFormExibir) Then Exit Sub
            End If

            glfForm = parFormExibir

            ' True selects the disable-parent-and-wait path instead of a true modal Show.
            subExibeFormulario(parFormPai, parMenuFormExibir, parMetodoHabilitacao, parMetodoExibe, True)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub subExibeFormulario(parFormPai As Object, Optional parMenuFormExibir As Object = Nothing, Optional parMetodoHabilitacao As String = Nothing, Optional parMetodoExibe As String = Nothing, Optional parFormulario As Boolean = False)
        Try

            If glfForm Is Nothing Then Exit Sub

            If parFormulario Then

                If parMetodoHabilitacao <> String.Empty Then
                    ' The named method gets False here and True after the loop, so the caller
                    ' decides how the parent is disabled and restored.
                    CallByName(parFormPai, parMetodoHabilitacao, CallType.Method, False)
                Else
                    parFormPai.Enabled = False
                End If

                glfHabilitarFormPai = True
                glfFormAtivo = True

                If parMetodoExibe <> String.Empty Then
                    CallByName(glfForm, parMetodoExibe, CallType.Method)
                Else

                    If glfForm.Visible Then
                        glfForm.ZOrder(0)
                    Else
                        glfForm.Show(0)
                    End If

                End If

                ' In this path the event fires after the form is already shown; in the other path
                ' it fires before.
                RaiseEvent ExibindoFormulario(glfForm)

                ' Polls every 10 ms and pumps messages so the shown form stays usable; the call
                ' returns only after glfForm unloads.
                While glfFormAtivo
                    Threading.Thread.Sleep(10)
                    VB6Methods.DoEvents6()
                End While

                ' Skipped when no forms remain open or when the parent itself unloaded during the
                ' wait.
                If Application.OpenForms.Count > 0 And glfHabilitarFormPai Then

                    If parMetodoHabilitacao <> String.Empty Then
                        CallByName(parFormPai, parMetodoHabilitacao, CallType.Method, True)
                    Else
                        parFormPai.Enabled = True
                    End If

                    parFormPai.Focus()
                End If

            Else

                glfForm.MDIChild = False
                CType(glfForm, Form).Owner = parFormPai

                RaiseEvent ExibindoFormulario(glfForm)

                If parMetodoExibe <> Nothing Then
                    CallByName(glfForm, parMetodoExibe, CallType.Method)
                Else

                    If glfForm.Visible Then
                        glfForm.ZOrder(0)
                    Else
                        ' Mode 1 with an owner shows the form modally, so this returns only when
                        ' the form closes.
                        glfForm.Show(1, parFormPai)
                    End If

                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            ' Re-enables the parent so an error after it was disabled does not leave it locked.
            parFormPai.Enabled = True
        End Try
    End Sub

    Private Sub glfForm_Unload(ByRef Cancel As Short) Handles glfForm.Unload
        glfFormAtivo = False
    End Sub

    Private Sub glfFormPai_Unload(ByRef Cancel As Short) Handles glfFormPai.Unload
        ' A Cancel of 0 gives Not 0 = -1, which is True, so only a parent unload that really
        ' proceeds also unloads the child and blocks re-enabling.
        If Not Cancel Then
            glfHabilitarFormPai = False
            VB6Methods.Unload6(glfForm)
        End If
    End Sub

End Class
