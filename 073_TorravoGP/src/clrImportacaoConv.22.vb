' Declares a work record of eleven string fields with a clone that does not share its array with
' the source, plus two picture box fields whose events the class can handle.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Support
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class clrImportacaoConv
	Inherits SUControlador
	
	Friend Structure typMunicipioWork
		Implements ICloneable
		
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=11, ArraySubType:=UnmanagedType.BStr)> Public campo() As String
		
		''' <summary>
		''' The Boolean is ignored; it only gives the structure a constructor that calls
		''' InitializeUDT.
		''' </summary>
		Public Sub New(ByVal dummyArg As Boolean)
			InitializeUDT()
		End Sub
		
		Public Sub InitializeUDT()
			' Upper bound 10 gives indices 0 through 10, eleven elements, matching SizeConst.
			ReDim campo(10)
		End Sub
		
		Public Function Clone() As typMunicipioWork
			Dim e As typMunicipioWork = Me
			' Copying Me shares the array reference, so the array is replaced with a copy.
			e.campo = VB6Support.CloneArray6(Of String)(campo, False)
			Return e
		End Function
		
		Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
			Return Clone()
		End Function
	End Structure

	Public WithEvents Pagina1 As SUControls.ISUPictureBox
	Public WithEvents Pagina2 As SUControls.ISUPictureBox
End Class
