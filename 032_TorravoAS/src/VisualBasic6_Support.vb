''' <summary>
''' The VB6 global objects (Screen, App, Forms) as the migrated code of this project reaches them,
''' over the VB6-migration runtime's members.
''' </summary>
Friend Module VisualBasic6_Support

    Public ReadOnly Property Screen6 As VBLibrary.VB6Screen
        Get
            Return VBLibrary.VB6Methods.Screen6
        End Get
    End Property

End Module
