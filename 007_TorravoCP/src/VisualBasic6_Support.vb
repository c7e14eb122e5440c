Imports System.Runtime.InteropServices

''' <summary>
''' The VB6 global objects (Screen, App, Forms) as the migrated code of this project reaches them,
''' over the VB6-migration runtime's members, and the fixed-length string types its code declares.
''' </summary>
Friend Module VisualBasic6_Support

    Private ReadOnly _app As New VBLibrary.VB6App(GetType(VisualBasic6_Support).Assembly)
    Private ReadOnly _forms As New VBLibrary.VB6Forms(GetType(VisualBasic6_Support).Assembly)

    Public ReadOnly Property Screen6 As VBLibrary.VB6Screen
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

    ''' <summary>
    ''' VB6's String * 40: reads back without the padding, keeps at most 40 characters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_40
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 40
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=BUFFERSIZE)>
        Private Buffer As String

        Public Sub New()
            Buffer = VBLibrary.VB6FixedString.GetEmptyBuffer(BUFFERSIZE)
        End Sub

        Public Property Value As String Implements VBLibrary.IVB6FixedString.Value
            Get
                Return VBLibrary.VB6FixedString.Truncate(Buffer, BUFFERSIZE, ChrW(0))
            End Get
            Set(value As String)
                Buffer = VBLibrary.VB6FixedString.Truncate(value, BUFFERSIZE, " "c)
            End Set
        End Property

        Public Function Clone() As VB6FixedString_40
            Return New VB6FixedString_40() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

End Module
