' Declares value-type records that hold payroll totals: a code with a Decimal amount, a code with
' a Double amount, nested arrays of these grouped per fund, and a row of named totals with counts.
' Each record that contains an array has a constructor taking an ignored Boolean. That constructor
' calls InitializeUDT, because the array field stays Nothing until something allocates it. Clone
' copies the record, then replaces the copied array reference with the result of CloneArray6.
Imports System.Runtime.InteropServices
Imports SUControls

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

#Region " Declarações "

    Friend Structure typValorFundo
        Dim cdVerba As String
        Dim vlVerba As Decimal
    End Structure

    Friend Structure typTipoTotalRateio
        Dim cdVerba As String
        Dim Valor As Double
    End Structure

    Friend Structure typTotaisTipoVerbaFP
        Implements ICloneable

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)>
        Dim TipoTotal() As typTipoTotalRateio

        ''' <summary>
        ''' VB structures cannot declare a parameterless constructor, so the Boolean is ignored and
        ''' only triggers allocation of TipoTotal.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            ' An upper bound of 6 yields seven elements, indices 0 through 6.
            TipoTotal = New typTipoTotalRateio(6) {}
        End Sub

        Public Function Clone() As typTotaisTipoVerbaFP
            ' Assigning Me copies every field, but TipoTotal would still point at the source's
            ' array, hence the reassignment below.
            Dim c As typTotaisTipoVerbaFP = Me
            c.TipoTotal = VBLibrary.VB6Support.CloneArray6(Of typTipoTotalRateio)(TipoTotal, False)
            Return c
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            ' Exposes the typed Clone through ICloneable, returning the copy boxed as Object.
            Return Clone()
        End Function
    End Structure

    Friend Structure typTotalFundo
        Implements ICloneable

        Dim cdFundo As Short
        Dim nmFundo As String
        Dim cdTipoProvidenciaSuplementar As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)>
        Dim TipoVerba() As typTotaisTipoVerbaFP

        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            TipoVerba = VBLibrary.VB6ArrayMethods.CreateArray6(Of typTotaisTipoVerbaFP)(0, 3)
        End Sub

        Public Function Clone() As typTotalFundo
            Dim c As typTotalFundo = Me
            ' As in typTotaisTipoVerbaFP.Clone, the array reference copied from Me is swapped for
            ' CloneArray6's result.
            c.TipoVerba = VBLibrary.VB6Support.CloneArray6(Of typTotaisTipoVerbaFP)(TipoVerba, False)
            Return c
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    Friend Structure GlbTotais1
        Implements ICloneable

        Dim cdLotacao As String
        Dim Nivel As Short
        Dim nome As String
        Dim reglidos As Double
        Dim ValAnt As Double
        Dim ValAtu As Double
        Dim valor1 As Double
        Dim valor2 As Double
        Dim valor3 As Double
        Dim valor4 As Double
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=19, ArraySubType:=UnmanagedType.R8)>
        Dim Valor() As Double
        Dim qtde1 As Short
        Dim qtde2 As Short
        Dim qtde3 As Short

        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            ' An upper bound of 18 yields 19 slots, matching the SizeConst in the MarshalAs
            ' attribute above.
            Valor = New Double(18) {}
        End Sub

        Public Function Clone() As GlbTotais1
            Dim c As GlbTotais1 = Me
            c.Valor = VBLibrary.VB6Support.CloneArray6(Of Double)(Valor, False)
            Return c
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

#End Region

    ''' <summary>
    ''' WithEvents lets methods of this class handle the button bar's events through Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

End Class
