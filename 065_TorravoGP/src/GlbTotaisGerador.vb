' Holds a totals record whose Valor block must be allocated through New or InitializeUDT before
' use; Clone keeps the copy's array apart from the original's.
Imports System.Runtime.InteropServices

Structure GlbTotaisGerador : Implements ICloneable
    Dim cdLotacao As String
    Dim Nivel As Short
    Dim nome As String
    Dim reglidos As Integer
    Dim ValAnt As Double
    Dim ValAtu As Double
    Dim valor1 As Double
    Dim valor2 As Double
    Dim valor3 As Double
    Dim valor4 As Double
    ''' <summary>
    ''' Marshaled inline as exactly 2001 doubles, matching indices 0 to 2000 allocated in
    ''' InitializeUDT.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2001, ArraySubType:=UnmanagedType.R8)>
    Dim Valor() As Double
    Dim qtde1 As Short

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        Valor = New Double(2000) {}
    End Sub

    Public Function Clone() As GlbTotaisGerador
        ' Assigning Me copies every field, but Valor would still point to the same array, so it is
        ' replaced.
        Dim c As GlbTotaisGerador = Me
        c.Valor = VBLibrary.VB6Support.CloneArray6(Of Double)(Valor, False)
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
