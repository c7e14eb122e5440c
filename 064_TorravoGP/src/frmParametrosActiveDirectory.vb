' Hosts the Active Directory parameters screen and forwards its load, field-leave and button-bar
' events to a controller. The controller is created on first use and keeps the controls it is
' handed. The password field's show/hide toggle stays in the form.
Imports SULibrary
Partial Class frmParametrosActiveDirectory
    Implements ISUFormControlado(Of clrParametrosActiveDirectory)

#Region " Controlador "
    Private glfControlador As clrParametrosActiveDirectory

    Public Shadows ReadOnly Property Controlador As clrParametrosActiveDirectory Implements ISUFormControlado(Of clrParametrosActiveDirectory).Controlador
        Get
            ' Lazy creation means whichever handler runs first builds the controller, and every
            ' later event reuses that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrParametrosActiveDirectory Implements ISUFormControlado(Of clrParametrosActiveDirectory).CriaAssociaControlador
        Dim glfCon As New clrParametrosActiveDirectory(Me)

        ' Control references are copied when the controller is created, so the controls must
        ' already exist when Controlador is first read.
        glfCon.mskEmailAdminAD = mskEmailAdminAD
        glfCon.mskPwd = mskPwd
        glfCon.sbbButtonBar = sbbButtonBar
        glfCon.mskAdmin = mskAdmin
        Return glfCon
    End Function

    Private Sub mskEmailAdminAD_Leave() Handles mskEmailAdminAD.Leave
        Controlador.mskEmailAdminAD_Leave()
    End Sub

    Private Sub mskPwd_ButtonClick() Handles mskPwd.ButtonClick
        Try
            ' Switches between masking with "*" and showing the text, which an empty PasswordChar
            ' does.
            If mskPwd.PasswordChar = "*" Then
                mskPwd.PasswordChar = ""
            Else
                mskPwd.PasswordChar = "*"
            End If
        Catch errExcept As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

#End Region

End Class
