' Fixed-layout record with a path buffer marshaled inline as exactly 129 bytes; the buffer stays
' Nothing until the Boolean constructor or InitializeUDT runs, and Clone copies every field by
' value, then swaps in the array returned by CloneArray6.
Imports System.Runtime.InteropServices
Imports VBLibrary

Public Structure OFSTRUCT
    Implements ICloneable

    Public cBytes As Byte
    Public fFixedDisk As Byte
    Public nErrCode As Short
    Public Reserved1 As Short
    Public Reserved2 As Short
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=129, ArraySubType:=UnmanagedType.U1)>
    Public szPathName() As Byte

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' Upper bound 128 gives 129 elements, matching SizeConst.
        ReDim szPathName(128)
    End Sub

    Public Function Clone() As OFSTRUCT
        Dim result As OFSTRUCT = Me
        result.szPathName = VB6Support.CloneArray6(Of Byte)(szPathName, False)
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Structure
