' Controller for the domain login form. On load it prefills the user field with
' Environment.UserName and puts focus on the password. ValidaUsuario checks the LC permission
' lists first, then the directory credentials, and raises an interruption message tied to the user
' field when either check fails.
Imports SULibrary

Public Class clsLoginDominioJalbeniaController
    Inherits clsControllerBase(Of frmLoginDominioJalbenia)

    Public Sub New(form As frmLoginDominioJalbenia)
        MyBase.New(form, True)
    End Sub

    Protected Overrides Sub Form_Load()
        MyBase.Form_Load()

        Form.mskUsuario.Text = Environment.UserName

        supVoltaCampo(Form.mskSenha)

    End Sub

    Public Sub ValidaUsuario()

        ' OrElse means the directory bind is attempted only for logins already allowed for LC.
        If Not clsDominioJalbeniaService.ValidaUsuarioLC(Form.mskUsuario.Text) OrElse
           Not clsDominioJalbeniaService.ValidaLoginUsuario(Form.mskUsuario.Text, Form.mskSenha.Text) Then

            LancaMsgInterrupcao(My.Resources.MsgSenhaInvalida, Form.mskUsuario)

        End If

    End Sub

End Class
