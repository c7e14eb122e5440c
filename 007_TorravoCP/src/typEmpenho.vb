' Declares record structures that combine plain fields with fixed-size arrays and VB6FixedString
' fields, all built on the same pattern. A constructor taking an ignored Boolean calls
' InitializeUDT, which allocates the reference fields at their fixed sizes. Clone copies the whole
' structure by assignment and then replaces each allocated field with its own copy. An instance
' must be initialized before Clone is called, because Clone calls methods on those fields.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary.modSULIB

Public Structure typCronogramaDesembolso : Implements ICloneable
    ''' <summary>
    ''' Marshaled as exactly five Currency values. InitializeUDT's ReDim(4) creates indices 0 to 4
    ''' to match that count.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5, ArraySubType:=UnmanagedType.Currency)> Dim vlValores() As Decimal

    ''' <summary>
    ''' Structures cannot declare a parameterless constructor, so this Boolean exists only to reach
    ''' InitializeUDT, and its value is never read.
    ''' </summary>
    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ReDim vlValores(4)
    End Sub

    Public Overloads Function Clone() As typCronogramaDesembolso
        ' Assigning Me copies the structure, but the array would still be shared with the
        ' original, hence the separate array copy below.
        Dim a As typCronogramaDesembolso = Me
        a.vlValores = VB6Support.CloneArray6(Of Decimal)(vlValores, False)
        Return a
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure

Public Structure typRetencoes : Implements ICloneable

    Dim dtVencimento As String
    Dim idContaContabil As VB6FixedString
    Dim nrSeqLiquidacao As String
    Dim cdContaContabil As VB6FixedString
    Dim vlRetencao As String
    Dim cdHistPadrao As VB6FixedString
    Dim dsComplHistorico As String
    Dim nrSeqPagamento As String
    Dim dtPrevisaoVencto As Date
    Dim nrLancamento As Integer

    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' Sizes 1, 6 and 3 fix the lengths of idContaContabil, cdContaContabil and cdHistPadrao.
        ' The String, Date and Integer fields need no allocation.
        idContaContabil = New VB6FixedString(1)
        cdContaContabil = New VB6FixedString(6)
        cdHistPadrao = New VB6FixedString(3)
    End Sub

    Public Overloads Function Clone() As typRetencoes
        ' Strings are immutable and Date and Integer are values, so only the three VB6FixedString
        ' fields need their own copies for the clone to be independent of the original.
        Dim a As typRetencoes = Me
        a.idContaContabil = idContaContabil.Clone
        a.cdContaContabil = cdContaContabil.Clone
        a.cdHistPadrao = cdHistPadrao.Clone
        Return a
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

End Structure

Public Structure typCentroCusto : Implements ICloneable
    Dim cdCentroCusto As VB6FixedString 'FixedLenString As String * 6
    Dim cdCentroCustoAnt As VB6FixedString 'FixedLenString As String * 6
    Dim vlPercCCusto As String
    Dim vlCentroCusto As String

    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        cdCentroCusto = New VB6FixedString(6)
        cdCentroCustoAnt = New VB6FixedString(6)
    End Sub

    Public Overloads Function Clone() As typCentroCusto
        Dim a As typCentroCusto = Me
        a.cdCentroCusto = cdCentroCusto.Clone
        a.cdCentroCustoAnt = cdCentroCustoAnt.Clone
        Return a
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

End Structure

Public Structure typItemInvestimento : Implements ICloneable
    Dim nrSequencia As String
    Dim dsItem As String
    Dim vlItem As VB6FixedString 'FixedLenString As String * 20

    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        vlItem = New VB6FixedString(20)
    End Sub

    Public Overloads Function Clone() As typItemInvestimento
        Dim a As typItemInvestimento = Me
        a.vlItem = vlItem.Clone
        Return a
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

End Structure
