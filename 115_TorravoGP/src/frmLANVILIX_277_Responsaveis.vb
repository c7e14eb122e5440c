' The form keeps no logic of its own. On first use it builds one controller, handing it the form
' and its text boxes, masked boxes and button bar. Load, paint, unload, clear and save calls are
' then passed to the controller's methods of the same names. Only the clear and save handlers are
' wired with Handles.
Imports GP.Comum
Imports Torravo.GP.Comum
Imports SULibrary

Public Class frmLANVILIX_277_Responsaveis
    Implements ISUFormControlado(Of clrLANVILIX_277_Responsaveis)

    Private glfControlador As clrLANVILIX_277_Responsaveis
    Public ReadOnly Property Controlador As clrLANVILIX_277_Responsaveis Implements ISUFormControlado(Of clrLANVILIX_277_Responsaveis).Controlador
        Get
            ' The controller is created on the first read and then reused, so every handler below
            ' works against the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIX_277_Responsaveis Implements ISUFormControlado(Of clrLANVILIX_277_Responsaveis).CriaAssociaControlador
        ' Each call builds a new controller, and only the property caches one, so calling this
        ' directly gives a second controller that the handlers never use.
        Dim lfc As New clrLANVILIX_277_Responsaveis(Me) With {
                    .txtCdMatriculaRespElaboracao = txtCdMatriculaRespElaboracao,
                    .txtNmRespElaboracao = txtNmRespElaboracao,
                    .mskSqContratoRespElaboracao = mskSqContratoRespElaboracao,
                    .txtCdMatriculaRespContabil = txtCdMatriculaRespContabil,
                    .txtNmRespContabil = txtNmRespContabil,
                    .mskSqContratoRespContabil = mskSqContratoRespContabil,
                    .sbbButtonBar = sbbButtonBar}
        Return lfc
    End Function

#Region " Vb Events "
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub frmResponsaveis_277_Unload(ByRef value As Short)
        ' value is passed ByRef, so any change the controller makes to it reaches the caller.
        Controlador.frmResponsaveis_277_Unload(value)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

#End Region

End Class
