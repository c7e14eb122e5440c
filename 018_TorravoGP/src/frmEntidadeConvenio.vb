' Wires this form to a controller that holds its logic. Reading Controlador creates the controller
' on first use and caches it. CriaAssociaControlador builds the controller and hands it references
' to the form's own controls. Each event handler that follows simply forwards to the controller
' method of the same name, passing along any row number or key code. Because every forward goes
' through Controlador, the first event to arrive is what creates the controller.
Partial Class frmEntidadeConvenio
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrEntidadeConvenio)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, and that one instance
    ''' is reused for the rest of the form's life.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrEntidadeConvenio

    ''' <summary>
    ''' Lazy creation means the controller is never built before it is needed, and every later read
    ''' returns the same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As Torravo.GP.clrEntidadeConvenio Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrEntidadeConvenio).Controlador
        Get

            'Não possui controlador associado, cria novo controlador
            If glfControlador Is Nothing Then

                'Cria e associa controlador ao form
                glfControlador = CriaAssociaControlador()

            End If

            'Retorna controlador associado ao form
            Return glfControlador

        End Get

    End Property

    ''' <summary>
    ''' Only Controlador stores the result in glfControlador. Calling this function directly returns
    ''' a fresh controller that the form does not keep.
    ''' </summary>
    Public Function CriaAssociaControlador() As Torravo.GP.clrEntidadeConvenio Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrEntidadeConvenio).CriaAssociaControlador

        'Cria uma instâcia do controlador
        CriaAssociaControlador = New Torravo.GP.clrEntidadeConvenio(Me)

        'Associa controles do form ao controlador
        With CriaAssociaControlador

            ' The controller gets the form's actual control instances, not copies of their values.
            ' These links are set before Controlador returns, so the first forwarded event already
            ' finds its controls in place.
            .mskCdEntidade = Me.mskCdEntidade
            .txtNmEntidade = Me.txtNmEntidade
            .cmdEntidadeAnterior = Me.cmdEntidadeAnterior
            .sbbButtonBar = Me.sbbButtonBar

            .txtLogin = Me.txtLogin
            .txtSenha = Me.txtSenha
            .txtSenhaConfirma = Me.txtSenhaConfirma
            .mskDtExpira = Me.mskDtExpira
            .chkBloqueado = Me.chkBloqueado

            ' Record navigation buttons (first, next, last). They join the previous-entity button
            ' assigned above.
            .cmdPrimeiraEntidade = Me.cmdPrimeiraEntidade
            .cmdProximaEntidade = Me.cmdProximaEntidade
            .cmdUltimaEntidade = Me.cmdUltimaEntidade

            ' Grid whose cell, row and key events are all forwarded below.
            .tgrVerba = Me.tgrVerba

        End With

    End Function

    Private Sub mskCdEntidade_ButtonClick() Handles mskCdEntidade.ButtonClick
        Controlador.mskCdEntidade_ButtonClick()
    End Sub
    Private Sub cmdEntidadeAnterior_Click() Handles cmdEntidadeAnterior.Click
        Controlador.cmdEntidadeAnterior_Click()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdPrimeiraEntidade_Click() Handles cmdPrimeiraEntidade.Click
        Controlador.cmdPrimeiraEntidade_Click()
    End Sub
    Private Sub cmdProximaEntidade_Click() Handles cmdProximaEntidade.Click
        Controlador.cmdProximaEntidade_Click()
    End Sub
    Private Sub cmdUltimaEntidade_Click() Handles cmdUltimaEntidade.Click
        Controlador.cmdUltimaEntidade_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskCdEntidade_Leave() Handles mskCdEntidade.Leave
        Controlador.mskCdEntidade_Leave()
    End Sub
    Private Sub mskDtExpira_Leave() Handles mskDtExpira.Leave
        Controlador.mskDtExpira_Leave()
    End Sub
    Private Sub tgrVerba_CellChange() Handles tgrVerba.CellChange
        Controlador.tgrVerba_CellChange()
    End Sub
    Private Sub tgrVerba_Click() Handles tgrVerba.Click
        Controlador.tgrVerba_Click()
    End Sub
    Private Sub tgrVerba_ButtonClick() Handles tgrVerba.ButtonClick
        Controlador.tgrVerba_ButtonClick()
    End Sub
    Private Sub tgrVerba_ColumnChange() Handles tgrVerba.ColumnChange
        Controlador.tgrVerba_ColumnChange()
    End Sub
    Private Sub tgrVerba_Enter() Handles tgrVerba.Enter
        Controlador.tgrVerba_Enter()
    End Sub
    ''' <summary>
    ''' The inserted row index is passed on unchanged. The deleting handler below works the same
    ''' way.
    ''' </summary>
    Private Sub tgrVerba_RowInsert(ByVal Row As Integer) Handles tgrVerba.RowInsert
        Controlador.tgrVerba_RowInsert(Row)
    End Sub
    Private Sub tgrVerba_RowDelete(ByVal Row As Integer) Handles tgrVerba.RowDelete
        Controlador.tgrVerba_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' KeyAscii arrives by reference and is handed straight to the controller.
    ''' </summary>
    Private Sub tgrVerba_KeyPress(ByRef KeyAscii As Short) Handles tgrVerba.KeyPress
        Controlador.tgrVerba_KeyPress(KeyAscii)
    End Sub
    Private Sub tgrVerba_Leave() Handles tgrVerba.Leave
        Controlador.tgrVerba_Leave()
    End Sub
    Private Sub txtNmEntidade_Leave() Handles txtNmEntidade.Leave
        Controlador.txtNmEntidade_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
