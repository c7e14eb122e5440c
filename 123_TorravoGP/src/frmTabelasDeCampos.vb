' Acts as a thin view that passes its control events to a controller created on first use. At
' creation the controller receives the form and references to six of its controls, and it works
' through those references. Each handler here only calls the controller method of the same name,
' so the behaviour lives in the controller.
Imports SULibrary
Imports SUControls
Imports GP.Comum

Public Class frmTabelasDeCampos
    Inherits Global.Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrTabelasDeCampos)

    Private glfControlador As clrTabelasDeCampos


    Public ReadOnly Property Controlador() As clrTabelasDeCampos Implements ISUFormControlado(Of clrTabelasDeCampos).Controlador
        Get
            ' Built lazily on first access. The control references are copied at that moment, so
            ' the controls must already be created before any handler or caller first reads this
            ' property.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrTabelasDeCampos Implements ISUFormControlado(Of clrTabelasDeCampos).CriaAssociaControlador
        ' The controller reaches the form's controls only through these assignments, so a control
        ' it needs must be added here too.
        Return New clrTabelasDeCampos(Me) With {
            .msknrCampoBoletim = Me.msknrCampoBoletim,
            .mskcdTipoCadastro = Me.mskcdTipoCadastro,
            .sbbButtonBar = Me.sbbButtonBar,
            .lbldsCampo = Me.lbldsCampo,
            .tgrCampoDeBoletim = Me.tgrCampoDeBoletim,
            .lbldsCadastro = Me.lbldsCadastro
        }

    End Function

    Private Sub msknrCampoBoletim_ButtonClick() Handles msknrCampoBoletim.ButtonClick
        Controlador.msknrCampoBoletim_ButtonClick()
    End Sub

    Private Sub mskcdtipocadastro_ButtonClick() Handles mskcdTipoCadastro.ButtonClick
        Controlador.mskcdtipocadastro_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' These two subs have no Handles clause, so this class does not wire them to the form's Load
    ''' or Paint events.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdTipoCadastro_Leave() Handles mskcdTipoCadastro.Leave
        Controlador.mskcdTipoCadastro_Leave()
    End Sub

    Private Sub msknrCampoBoletim_Leave() Handles msknrCampoBoletim.Leave
        Controlador.msknrCampoBoletim_Leave()
    End Sub

    Private Sub tgrCampoDeBoletim_RowInsert(Row As Integer) Handles tgrCampoDeBoletim.RowInsert
        Controlador.tgrCampoDeBoletim_RowInsert(Row)
    End Sub

    Private Sub tgrCampoDeBoletim_RowDelete(Row As Integer) Handles tgrCampoDeBoletim.RowDelete
        Controlador.tgrCampoDeBoletim_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so any change the controller makes to the key code reaches the
    ''' grid's event.
    ''' </summary>
    Private Sub tgrCampoDeBoletim_KeyPress(ByRef KeyAscii As Short) Handles tgrCampoDeBoletim.KeyPress
        Controlador.tgrCampoDeBoletim_KeyPress(KeyAscii)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
