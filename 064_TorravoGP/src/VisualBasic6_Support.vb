''' <summary>
''' The VB6 global objects (Screen, App, Forms) as the migrated code of the GP program reaches them,
''' over the VB6-migration runtime's members.
''' </summary>
Friend Module VisualBasic6_Support

    Private _app As VBLibrary.VB6App
    Private _forms As VBLibrary.VB6Forms

    ''' <summary>Sets up the program's App and Forms objects before its first window opens
    ''' (AppMainForm's Load, ahead of modPrincipal.Main).</summary>
    Public Sub EnsureVB6LibraryInitialization()
        If _app Is Nothing Then _app = New VBLibrary.VB6App(GetType(VisualBasic6_Support).Assembly)
        If _forms Is Nothing Then _forms = New VBLibrary.VB6Forms(GetType(VisualBasic6_Support).Assembly)
    End Sub

    Public ReadOnly Property Screen6 As VBLibrary.VB6Screen
        Get
            Return VBLibrary.VB6Methods.Screen6
        End Get
    End Property

    ''' <summary>VB6's Screen object, as the GP screens set Screen.MousePointer (the GP names no
    ''' other member of System.Windows.Forms.Screen but Toast's PrimaryScreen, which names it in full).</summary>
    Public ReadOnly Property Screen As VBLibrary.VB6Screen
        Get
            Return VBLibrary.VB6Methods.Screen6
        End Get
    End Property

    Public ReadOnly Property App6 As VBLibrary.VB6App
        Get
            EnsureVB6LibraryInitialization()
            Return _app
        End Get
    End Property

    Public ReadOnly Property Forms6 As VBLibrary.VB6Forms
        Get
            EnsureVB6LibraryInitialization()
            Return _forms
        End Get
    End Property

End Module
