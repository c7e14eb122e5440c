' Connects the framework's VB6-support hooks to this application's globals. VariavelSQL reads and
' writes glbSQL. Inicializa registers this instance and the App6, Forms6 and Screen6 objects.
' VBEnd ends the application.
Imports SULibrary

Public Class clsRotinas
    Inherits clsSuporteVB6

    Public Overrides Property VariavelSQL() As String
        Get
            Return glbSQL
        End Get
        Set(ByVal Value As String)
            glbSQL = Value
        End Set
    End Property

    Public Function Inicializa(Optional ByVal parIdentificadorSistema As String = "",
                               Optional ByVal parVersaoSistema As Integer = 0) As Boolean

        ' When supModoEspecial refuses, the method returns False and changes nothing.
        If Not supModoEspecial("Ambiente.Inicializa", Nothing) Then
            Return False
        End If

        ' Only the first instance to initialise is registered as the support object.
        If glbGenericas.SuporteVB6 Is Nothing Then
            glbGenericas.SuporteVB6 = Me
        End If

        glbGenericas.ObjetoApp = App6
        glbGenericas.ObjetoForms = Forms6
        glbGenericas.ObjetoScreen = Screen6
        ' Empty or zero arguments keep the identifier and version already stored.
        If parIdentificadorSistema <> "" Then
            glbGenericas.CodigoIdentificadorSistema = parIdentificadorSistema
        End If

        If parVersaoSistema <> 0 Then
            glbGenericas.VersaoSistema = parVersaoSistema
        End If


        glbGenericas.VBCommand = Command()

        Return True
    End Function

    Public Overrides Sub VBEnd()
        supEncerraAplicacao()
    End Sub

    ''' <summary>
    ''' Supplies no internal fields: returns 0 and leaves parRetornoCampo untouched.
    ''' </summary>
    Public Overrides Function FDCamposInternos(ByVal parNrIndice As Short,
                                               ByVal parNrQuery As Short,
                                               ByVal parNmCampo As String,
 ByRef parRetornoCampo As Object) As Short
        Return 0
    End Function

    Public Overrides Sub IncluiMenus(ByVal parOpcao As String)
    End Sub


End Class
