' Runs a caller-supplied procedure delegate under a title and description by handing all work to a
' lazily built controller. Show stores the three values, and the controller copies them only once
' when first created, so they must be set before anything reads Controlador. Key, load and
' button-bar events are forwarded to that controller.
Partial Friend Class frmExecutarProcedimento
    Implements SULibrary.ISUFormControlado(Of clrExecutarProcedimento)
    Private _titulo As String
    Private _descricao As String
    Private _metodo As clrExecutarProcedimento.ExecutarProcedimento

    Public Overloads Sub Show(ByVal titulo As String, ByVal metodo As clrExecutarProcedimento.ExecutarProcedimento, ByVal descricao As String, Optional ByVal modal As Integer = 0, Optional ByVal owner As System.Windows.Forms.Control = Nothing)
        Me._titulo = titulo
        Me._metodo = metodo
        Me._descricao = descricao
        ' The fields are set before showing so that a controller created during display receives
        ' them.
        MyBase.Show(modal, owner)
    End Sub

    Private glfControlador As clrExecutarProcedimento

    Public ReadOnly Property Controlador() As clrExecutarProcedimento Implements SULibrary.ISUFormControlado(Of clrExecutarProcedimento).Controlador
        Get
            ' Built once; later changes to the stored fields never reach an existing controller.
            If IsNothing(glfControlador) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrExecutarProcedimento Implements SULibrary.ISUFormControlado(Of clrExecutarProcedimento).CriaAssociaControlador
        Dim ctlControle = New clrExecutarProcedimento(Me)
        ' Passes the form's own controls so the controller can drive them directly.
        ctlControle.sbbButtonBar = Me.sbbButtonBar
        ctlControle.metodo = _metodo
        ctlControle.titulo = _titulo
        ctlControle.descricao = _descricao
        ctlControle.lblDescricao = Me.lblDescricao
        Return ctlControle
    End Function

#Region "Controles sem controlador"

    Private Sub Form_KeyPress(ByRef keyascii As Short)
        Controlador.Form_KeyPress(keyascii)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(name)
    End Sub

#End Region

End Class
