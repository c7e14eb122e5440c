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

    ''' <summary>VB6's Screen object (the project's forms namespace holds a Screen class of its own).</summary>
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

    ''' <summary>VB6 Day: the day of the month (the project's forms namespace holds an enum of the
    ''' same name, which would hide VB's function).</summary>
    Public Function Day(ByVal DateValue As Date) As Integer
        Return DateAndTime.Day(DateValue)
    End Function

End Module
