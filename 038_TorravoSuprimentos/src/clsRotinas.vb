''' <summary>
''' Acts as the VB6 support object that SULibrary uses when this code runs as a DLL. Inicializa
''' registers this instance and the VB6 App, Forms and Screen objects in glbGenericas, filling only
''' entries that are still unset. The menu, internal-field and End overrides each raise error 1001,
''' and VariavelSQL reads and writes the shared glbSQL.
''' </summary>
Friend Class clsRotinas
    Inherits SULibrary.clsSuporteVB6

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function Inicializa(Optional parIdentificadorSistema As String = "", Optional parVersaoSistema As Integer = 0) As Boolean

        'Preenchimento das variáveis do mudSUglb para uso interno
        If glbGenericas.SuporteVB6 Is Nothing Then
            glbGenericas.SuporteVB6 = Me
        End If

        '-- Identifica o ambiente
        If glbGenericas.ObjetoApp Is Nothing Then
            glbGenericas.ObjetoApp = VisualBasic6_Support.App6
        End If
        If glbGenericas.ObjetoForms Is Nothing Then
            glbGenericas.ObjetoForms = VisualBasic6_Support.Forms6
        End If
        If glbGenericas.ObjetoScreen Is Nothing Then
            glbGenericas.ObjetoScreen = VisualBasic6_Support.Screen6
        End If

        ' An empty identifier or zero version leaves the globals untouched, and a value set
        ' earlier is never overwritten.
        If parIdentificadorSistema <> "" AndAlso glbGenericas.CodigoIdentificadorSistema = "" Then
            glbGenericas.CodigoIdentificadorSistema = parIdentificadorSistema
        End If

        If parVersaoSistema <> 0 AndAlso glbGenericas.VersaoSistema = 0 Then
            glbGenericas.VersaoSistema = parVersaoSistema
        End If

        ' No step can report failure, so the result is always True.
        Return True

    End Function

    Public Overrides Function FDCamposInternos(parnrIndice As Short, parnrQuery As Short, parnmCampo As String, ByRef parRetornoCampo As Object) As Short
        ' The class name is the error source, so the caller sees which support object refused the
        ' call.
        Err.Raise(1001, VBLibrary.VB6Methods.TypeName6(Me), "Não é possível invocar o procedimento funFDCamposInternos a partir de uma DLL.")
    End Function

    Public Overrides Sub IncluiMenus(parOpcao As String)
        Err.Raise(1001, VBLibrary.VB6Methods.TypeName6(Me), "Não é possível invocar o procedimento supIncluiMenu a partir de uma DLL.")
    End Sub

    Public Overrides Sub VBEnd()
        Err.Raise(1001, VBLibrary.VB6Methods.TypeName6(Me), "Não é possível invocar o método End a partir de uma DLL.")
    End Sub

    Public Overrides Property VariavelSQL As String
        Get
            ' The property keeps no value of its own, so every instance shares the same SQL text.
            VariavelSQL = SULibrary.modSULIB.glbSQL
        End Get
        Set(value As String)
            SULibrary.modSULIB.glbSQL = value
        End Set
    End Property


End Class
