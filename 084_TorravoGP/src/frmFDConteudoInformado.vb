' Hands all event logic of the form to a clrFDConteudoInformado controller, built on first use of
' Controlador and given the grid, the code and description fields and the button bar. Each handler
' forwards to the controller method of the same name, so behaviour changes belong in the
' controller.
Partial Public Class frmFDConteudoInformado

    Implements SULibrary.ISUFormControlado(Of clrFDConteudoInformado)

    Private glfControlador As clrFDConteudoInformado
    Public ReadOnly Property Controlador As clrFDConteudoInformado Implements SULibrary.ISUFormControlado(Of clrFDConteudoInformado).Controlador
        Get
            ' Lazy creation means the first event builds the controller; every later call reuses
            ' that instance and any state it keeps.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrFDConteudoInformado Implements SULibrary.ISUFormControlado(Of clrFDConteudoInformado).CriaAssociaControlador
        ' The object initializer assigns these controls only after the constructor returns, so the
        ' constructor cannot rely on them.
        Return New clrFDConteudoInformado(Me) With {.trgGrid = Me.trgGrid, _
                                           .mskCodigo = Me.mskCodigo, _
                                           .mskDescricao = Me.mskDescricao, _
                                           .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub glfGrid_DepoisValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean)
        ' Cancel is passed ByRef down the chain, so a value the controller sets reaches this
        ' handler's caller.
        Controlador.glfGrid_DepoisValidateCell(Row, Col, ColumnName, Value, Cancel)
    End Sub
    Private Sub mskCodigo_ButtonClick() Handles mskCodigo.ButtonClick
        Controlador.mskCodigo_ButtonClick()
    End Sub
    Private Sub mskCodigo_Leave() Handles mskCodigo.Leave
        Controlador.mskCodigo_Leave()
    End Sub
    Private Sub mskDescricao_Leave() Handles mskDescricao.Leave
        Controlador.mskDescricao_Leave()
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
End Class
