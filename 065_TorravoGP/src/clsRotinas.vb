' Sets up shared application state for the support layer and exposes the shared SQL text and the
' field lookup through overrides of clsSuporteVB6. Inicializa fills global slots in glbGenericas
' and registers this object as the support instance when none is set.
Imports SULibrary
Public Class clsRotinas
    Inherits clsSuporteVB6

    Public Property DadosSelecaoFuncionario() As Seleciona

    ''' <summary>
    ''' Returns False with no changes when supModoEspecial refuses "Ambiente.Inicializa". Each
    ''' global is filled only while unset, and the identifier and version only when a non-empty or
    ''' nonzero value is passed, so the first caller's values persist. The command line is refreshed
    ''' on every call.
    ''' </summary>
    Public Function Inicializa(Optional parIdentificadorSistema As String = "",
                               Optional parVersaoSistema As Integer = 0) As Boolean
        Dim lcRetorno As Boolean

        If Not supModoEspecial("Ambiente.Inicializa", Nothing) Then
            Exit Function
        End If

        If glbGenericas.SuporteVB6 Is Nothing Then
            glbGenericas.SuporteVB6 = Me
        End If

        If glbGenericas.ObjetoApp Is Nothing Then
            glbGenericas.ObjetoApp = VBLibrary.VB6Methods.App6
        End If

        If glbGenericas.ObjetoForms Is Nothing Then
            glbGenericas.ObjetoForms = VBLibrary.VB6Methods.Forms6
        End If

        If glbGenericas.ObjetoScreen Is Nothing Then
            glbGenericas.ObjetoScreen = VBLibrary.VB6Methods.Screen6
        End If

        If parIdentificadorSistema <> "" Then
            If glbGenericas.CodigoIdentificadorSistema = "" Then
                glbGenericas.CodigoIdentificadorSistema = parIdentificadorSistema
            End If
        End If

        If parVersaoSistema <> 0 Then
            If glbGenericas.VersaoSistema = 0 Then
                glbGenericas.VersaoSistema = parVersaoSistema
            End If
        End If

        glbGenericas.VBCommand = Command()

        lcRetorno = True

        Inicializa = lcRetorno
    End Function

    Public Overrides Sub VBEnd()
        VBLibrary.VB6Methods.ApplicationExit6()
    End Sub

    Public Overrides Sub IncluiMenus(parOpcao As String)

    End Sub

    Public Overrides Function FDCamposInternos(parnrIndice As Short, parnrQuery As Short, parnmCampo As String, ByRef parRetornoCampo As Object) As Short
        Return funFDCamposInternos(parnrIndice, parnrQuery, parnmCampo, parRetornoCampo, DadosSelecaoFuncionario)
    End Function

    ''' <summary>
    ''' Reads and writes the global glbSQL, so every user shares one SQL text.
    ''' </summary>
    Public Overrides Property VariavelSQL() As String
        Get
            VariavelSQL = glbSQL
        End Get
        Set(value As String)
            glbSQL = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

    End Sub
End Class
