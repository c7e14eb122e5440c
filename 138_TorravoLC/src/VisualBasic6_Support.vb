''' <summary>
''' The VB6 global objects (Screen, App, Forms) as the migrated code of this project reaches them,
''' over the VB6-migration runtime's members.
''' </summary>
Friend Module VisualBasic6_Support

    Private ReadOnly _app As New VBLibrary.VB6App(GetType(VisualBasic6_Support).Assembly)
    Private ReadOnly _forms As New VBLibrary.VB6Forms(GetType(VisualBasic6_Support).Assembly)

    Public ReadOnly Property Screen6 As VBLibrary.VB6Screen
        Get
            Return VBLibrary.VB6Methods.Screen6
        End Get
    End Property

    ''' <summary>VB6's Screen object, as the controllers set Screen.MousePointer (LC names no
    ''' other member of System.Windows.Forms.Screen).</summary>
    Public ReadOnly Property Screen As VBLibrary.VB6Screen
        Get
            Return VBLibrary.VB6Methods.Screen6
        End Get
    End Property

    Public ReadOnly Property App6 As VBLibrary.VB6App
        Get
            Return _app
        End Get
    End Property

    Public ReadOnly Property Forms6 As VBLibrary.VB6Forms
        Get
            Return _forms
        End Get
    End Property

End Module
