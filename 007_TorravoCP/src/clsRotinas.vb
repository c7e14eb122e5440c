' Connects a host program to the shared VB6 support base class. Inicializa fills process-wide
' globals (support object, app, forms, screen, system identifier and version, command line) only
' where they are still unset, and it stores two callbacks. The overridden FDCamposInternos and
' IncluiMenus forward to those callbacks, so Inicializa must run first or they throw
' InvalidOperationException. VariavelSQL reads and writes glbSQL directly.
Imports VBLibrary
Imports SULibrary
Public Class clsRotinas
    Inherits clsSuporteVB6

    Private funFDCamposInternos As FDCamposInternosDelegate
    Private subIncluiMenus As IncluiMenusDelegate

    Public Function Inicializa(parIdentificadorSistema As String, parVersaoSistema As Integer, parApp As VB6App, parForms As VB6Forms, parScreen As VB6Screen, _
                                    parFDCamposInternos As FDCamposInternosDelegate, parIncluiMenus As IncluiMenusDelegate) As Boolean
        ' When supModoEspecial returns False, no global or callback is touched and the caller gets
        ' False.
        If Not SULibrary.modSULIB.supModoEspecial("Ambiente.Inicializa", String.Empty) Then Return False

        ' The first instance to initialize is kept as the support object, and later instances
        ' don't replace it.
        If glbGenericas.SuporteVB6 Is Nothing Then glbGenericas.SuporteVB6 = Me

        If glbGenericas.ObjetoApp Is Nothing Then
            ' If() falls back to a new default VB6App when the caller passes Nothing.
            glbGenericas.ObjetoApp = If(parApp, New VB6App)
        End If

        If glbGenericas.ObjetoForms Is Nothing Then
            ' The default forms collection is built from the assembly that holds this class.
            glbGenericas.ObjetoForms = If(parForms, New VB6Forms(Me.GetType.Assembly))
        End If

        If glbGenericas.ObjetoScreen Is Nothing Then
            glbGenericas.ObjetoScreen = If(parScreen, New VB6Screen(Me.GetType.Assembly))
        End If

        ' An empty identifier or zero version never overwrites anything, and a value that is
        ' already set is kept. The first non-empty value wins.
        If parIdentificadorSistema <> "" AndAlso glbGenericas.CodigoIdentificadorSistema = "" Then glbGenericas.CodigoIdentificadorSistema = parIdentificadorSistema
        If parVersaoSistema <> 0 AndAlso glbGenericas.VersaoSistema = 0 Then glbGenericas.VersaoSistema = parVersaoSistema
        ' Command() yields the process command-line arguments, captured once.
        If glbGenericas.VBCommand = "" Then glbGenericas.VBCommand = Command()

        ' Callbacks are set once, so a later Inicializa call with different delegates leaves the
        ' first ones in place.
        If funFDCamposInternos Is Nothing Then funFDCamposInternos = parFDCamposInternos
        If subIncluiMenus Is Nothing Then subIncluiMenus = parIncluiMenus

        Return True
    End Function

    Public Overrides Function FDCamposInternos(parNrIndice As Short, parNrQuery As Short, parNmCampo As String, ByRef parRetornoCampo As Object) As Short
        If funFDCamposInternos Is Nothing Then
            Throw New InvalidOperationException("O delegate 'funFDCamposInternos' não foi inicializado.")
        End If

        ' parRetornoCampo is ByRef on both sides, so whatever the callback writes there reaches
        ' the original caller.
        Return funFDCamposInternos(parNrIndice, parNrQuery, parNmCampo, parRetornoCampo)
    End Function

    Public Overrides Sub IncluiMenus(parOpcao As String)
        If subIncluiMenus Is Nothing Then
            Throw New InvalidOperationException("O delegate 'subIncluiMenus' não foi inicializado.")
        End If

        subIncluiMenus(parOpcao)
    End Sub

    Public Overrides Sub VBEnd()
        Call VB6Methods.ApplicationExit6()
    End Sub

    Public Overrides Property VariavelSQL As String
        Get
            Return glbSQL
        End Get
        Set(value As String)
            glbSQL = value
        End Set
    End Property
End Class
