Partial Public Class AppMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VB6 support must be initialised before Main runs, because the framework start-up in Main
    ''' uses the VB6 library.
    ''' </summary>
    Private Sub AppMainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '### Despistar certas doideiras do VB6.
        VisualBasic6_Support.EnsureVB6LibraryInitialization()

        AppMainModule.Main()
    End Sub

    ''' <summary>
    ''' Shown fires after Load, so mdiPrincipal is checked only once Main has finished setting it
    ''' up.
    ''' </summary>
    Private Sub AppMainForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        '-------------------------------------------------------------------------------
        '### Ao final do procedimento Main (rotina de inicialização do Framework), 
        'a tela principal do Framework será disponibilizada. Porém esta tela 
        'necessita que esta Form esteja visível na pilha de janelas para receber eventos.
        '-------------------------------------------------------------------------------

        If (Not mdiPrincipal Is Nothing AndAlso mdiPrincipal.Visible) Then
            '-------------------------------------------------------------------------------
            '### Ao tornar visível e exibir esta Form a MDI Principal será reexibida.
            Me.SendToBack()
            ' The launcher must stay a loaded form, because the main window needs it in the window
            ' stack to receive events.
            Me.Hide()
            '-------------------------------------------------------------------------------
            '### Despistar certas doideiras do VB6.
            mdiPrincipal.Focus()

            '### O fechamento desta Form dentro deste contexto causará a destruição da MDI Principal.
            AddHandler mdiPrincipal.Unload, Sub(ByRef c As Short)
                                                ' The launcher closes only when the argument is 0;
                                                ' any other value leaves it open.
                                                If (c = 0) Then
                                                    Me.Close()
                                                End If
                                            End Sub
            '-------------------------------------------------------------------------------
        Else
            '-------------------------------------------------------------------------------
            '### Caso mdiPrincipal não tenha sido disponibilizado, fechamos esta Form.
            Me.Close()
        End If

        '-------------------------------------------------------------------------------

    End Sub

End Class
