' Parameter form that passes each of its events to a clrSIOPEParametro controller. The controller
' is created when Controlador is first read and receives this form's controls as it is built.
' After loading, clearing or toggling the checkbox, the form resizes itself so the file-name box
' or the Fundeb frame fills the same spot.
Imports GP.Comum

Partial Public Class frmSIOPEParametro
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrSIOPEParametro)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, which is how every handler ends up sharing
    ''' one controller.
    ''' </summary>
    Private glfControlador As clrSIOPEParametro
    Public ReadOnly Property Controlador As clrSIOPEParametro Implements SULibrary.ISUFormControlado(Of clrSIOPEParametro).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller, so going through Controlador keeps that controller cached
    ''' while a direct call does not.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSIOPEParametro Implements SULibrary.ISUFormControlado(Of clrSIOPEParametro).CriaAssociaControlador
        Dim Result As clrSIOPEParametro = New clrSIOPEParametro(Me)

        Result.chkIN_UTILIZA_CP = chkIN_UTILIZA_CP
        Result.txtNMArquivo = txtNMArquivo
        Result.fraVerbasFundeb = fraVerbasFundeb
        Result.sbbButtonBar = sbbButtonBar
        Result.trgCargo = trgCargo
        Result.cmd = cmd

        Return Result

    End Function

    ''' <summary>
    ''' The controller acts on the click first, so the layout is resized from the checkbox state it
    ''' leaves behind.
    ''' </summary>
    Private Sub chkIN_UTILIZA_CP_Click() Handles chkIN_UTILIZA_CP.Click
        Controlador.chkIN_UTILIZA_CP_Click()
        AjustaTamanhoDaTela()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef so the controller can stop the unload.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
        AjustaTamanhoDaTela()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub Form_Load()
        Me.Top = 1
        Me.Left = 25
        ' The controller loads first, so the resize reflects the checkbox state it sets.
        Controlador.Form_Load()
        AjustaTamanhoDaTela()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub trgCargo_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgCargo.FetchToolTip
        Controlador.trgCargo_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub
    ''' <summary>
    ''' Row, Col, Value and Cancel are ByRef, so the controller can change the value or reject the
    ''' edit.
    ''' </summary>
    Private Sub trgCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCargo.CellValidate
        Controlador.trgCargo_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Controlador.txtNMArquivo_ButtonClick()
    End Sub
    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Controlador.txtNMArquivo_Leave()
    End Sub

#Region " Gerenciar tela "

    ''' <summary>
    ''' Checked sets height 2085 and puts the file-name box at top 1005. Unchecked puts the Fundeb
    ''' frame at that same top 1005 and grows the form to 6855.
    ''' </summary>
    Private Sub AjustaTamanhoDaTela()
        If chkIN_UTILIZA_CP.Checked = True Then
            Me.Height = 2085
            txtNMArquivo.Top = 1005
        Else
            fraVerbasFundeb.Top = 1005
            Me.Height = 6855
        End If
    End Sub
#End Region

End Class
