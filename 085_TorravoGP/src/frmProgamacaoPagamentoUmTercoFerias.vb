''' <summary>
''' The form hands all its behaviour to a controller object that it creates on first use. The
''' Controlador property builds the controller and gives it references to the form's date, contract,
''' registration and employee-name fields, the period grid and the button bar. Every event handler
''' then passes its event, with any arguments, to the controller method of the same name. A new
''' control the controller must reach needs an assignment in CriaAssociaControlador and a handler
''' here.
''' </summary>
Public Class frmProgamacaoPagamentoUmTercoFerias
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrProgamacaoPagamentoUmTercoFerias)

    Private glfControlador As clrProgamacaoPagamentoUmTercoFerias
    Public ReadOnly Property Controlador() As Torravo.GP.clrProgamacaoPagamentoUmTercoFerias Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrProgamacaoPagamentoUmTercoFerias).Controlador
        Get
            ' The controller is created lazily on first access and cached, so every handler on
            ' this form shares one controller and its state.
            If (Me.glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a fresh controller, but only the one created through Controlador is stored
    ''' in glfControlador. Calling this directly yields an instance the handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As Torravo.GP.clrProgamacaoPagamentoUmTercoFerias Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrProgamacaoPagamentoUmTercoFerias).CriaAssociaControlador
        Dim clsControlador As clrProgamacaoPagamentoUmTercoFerias
        ' The form itself is passed in as well as the individual controls assigned below.
        clsControlador = New clrProgamacaoPagamentoUmTercoFerias(Me)
        With clsControlador
            .mskDtDe = Me.mskDtDe
            .mskDtAte = Me.mskDtAte
            .sbbButtonBar = Me.sbbButtonBar
            .mskSqContrato = Me.mskSqContrato
            .txtCdMatricula = Me.txtCdMatricula
            .txtNmFuncionario = Me.txtNmFuncionario
            .gridPeriodos = Me.gridPeriodos
        End With
        Return clsControlador
    End Function

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        Me.Controlador.mskDtDe_ButtonClick()
    End Sub

    Private Sub mskDtAte_ButtonClick() Handles mskDtAte.ButtonClick
        Me.Controlador.mskDtAte_ButtonClick()
    End Sub

    Private Sub mskDtAte_Leave(sender As Object, e As EventArgs) Handles mskDtAte.Leave
        Me.Controlador.mskDtAte_Leave(sender, e)
    End Sub

    Private Sub mskDtDe_Change() Handles mskDtDe.Change
        Me.Controlador.mskDtDe_Change()
    End Sub

    Private Sub mskDtDe_Leave(sender As Object, e As EventArgs) Handles mskDtDe.Leave
        Me.Controlador.mskDtDe_Leave(sender, e)
    End Sub

    Private Sub bntConsultarConcessao_Click() Handles bntConsultarConcessao.Click
        Me.Controlador.bntConsultarConcessao_Click()
    End Sub

    Private Sub gridPeriodos_CellChange() Handles gridPeriodos.CellChange
        Me.Controlador.gridPeriodos_CellChange()
    End Sub

    Private Sub gridPeriodos_Enter(sender As Object, e As EventArgs) Handles gridPeriodos.Enter
        Me.Controlador.gridPeriodos_Enter(sender, e)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    ''' <summary>
    ''' The deleted row's index goes to the controller unchanged.
    ''' </summary>
    Private Sub gridPeriodos_RowDelete(Row As Integer) Handles gridPeriodos.RowDelete
        Me.Controlador.gridPeriodos_RowDelete(Row)
    End Sub

End Class
