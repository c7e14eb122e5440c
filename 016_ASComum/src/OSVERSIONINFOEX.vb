' Record of integer and byte version fields plus one VB6FixedString, which stays Nothing until the
' Boolean constructor or InitializeUDT builds it with argument 128; Clone copies all fields by
' value, then replaces that field with its own Clone result.
Imports VBLibrary

Public Structure OSVERSIONINFOEX
    Implements ICloneable

    Public dwOSVersionInfoSize As Integer
    Public dwMajorVersion As Integer
    Public dwMinorVersion As Integer
    Public dwBuildNumber As Integer
    Public dwPlatformId As Integer
    Public szCSDVersion As VB6FixedString
    Public wServicePackMajor As Short
    Public wServicePackMinor As Short
    Public wSuiteMask As Short
    Public wProductType As Byte
    Public wReserved As Byte

    ''' <summary>
    ''' The Boolean is ignored; it exists only because a structure cannot declare its own
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        szCSDVersion = New VB6FixedString(128)
    End Sub

    Public Function Clone() As OSVERSIONINFOEX
        Dim result As OSVERSIONINFOEX = Me
        result.szCSDVersion = szCSDVersion.Clone()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Structure
