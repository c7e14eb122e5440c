' Holds one accounting-location record for the form, with a fixed 31-slot string array and a flag
' for user-edited accounting codes. The array exists only after New(True) or InitializeUDT runs.
' Clone gives the copy its own array.
Imports System.Runtime.InteropServices

Partial Class frmDespesasCategoriaLocalContabil
    Inherits Torravo.GP.frmBase

    Friend Structure LocalContabil
        Implements System.ICloneable

        Public cdLocalContabil As String
        Public cdLotacao As String
        Public dsLocalContabil As String
        Public inDestaca As Short
        Public cdDespesa As Integer
        Public cdInformado As Integer
        Public cdUG As Short
        Public dtValidade As String
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=31, ArraySubType:=UnmanagedType.BStr)>
        Public campo() As String
        <MarshalAs(UnmanagedType.VariantBool)>
        Public CodigoContabilAlteradoPeloUsuario As Boolean

        ''' <summary>
        ''' The argument's value is ignored; it only supplies the parameter a structure constructor
        ''' needs in VB.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            ReDim campo(30)
        End Sub

        Public Function Clone() As LocalContabil
            Dim copia As LocalContabil = Me
            ' Assigning Me copies the fields but leaves campo on the same array, so the copy's
            ' array is swapped for CloneArray6's result.
            copia.campo = VBLibrary.VB6Support.CloneArray6(Of String)(campo, False)
            Return copia
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure
End Class
