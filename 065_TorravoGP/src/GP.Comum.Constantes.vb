' Wraps strings of fixed length for code carried over from VB6, with one class for each length,
' and holds a few shared constants. Each VB6FixedString class keeps one private Buffer whose
' marshaled size is its BUFFERSIZE. The constructor fills Buffer, and every read and write of
' Value passes through VBLibrary.VB6FixedString.Truncate with that size as the limit. The ten
' classes differ only in that size and in the type their Clone returns. ConstantesGP holds a
' screen-unit ratio and fixed folder and key strings.
Imports System.Runtime.InteropServices

Public Module modFixedString

    ''' <summary>
    ''' Determina qual o número máximo de caracteres em uma string fixa no VB6 TORRAVO
    ''' </summary>
    ''' <remarks>Nota - a quantidade de VB6FixedString diferente de 1, 10, 14, 20, 25, 26, 3, 34, 8 e 80 será necessário ser estuda para inclusão</remarks>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_1
        Implements VBLibrary.IVB6FixedString, ICloneable

        ''' <summary>
        ''' The only width setting in the class: the MarshalAs size, the empty buffer and both
        ''' Truncate calls all read it, so changing it here changes all four together.
        ''' </summary>
        Private Const BUFFERSIZE As Integer = 1
        ''' <summary>
        ''' ByValTStr with SizeConst makes the marshaler lay out the string inline as a character
        ''' array of that size in the sequential layout, not as a pointer. Buffer is the only
        ''' instance field, so that array is the whole unmanaged layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=BUFFERSIZE)>
        Private Buffer As String

        Public Sub New()
            ' Buffer starts from GetEmptyBuffer for this width rather than Nothing, so it holds a
            ' value before any Value is assigned.
            Buffer = VBLibrary.VB6FixedString.GetEmptyBuffer(BUFFERSIZE)
        End Sub

        Public Property Value As String Implements VBLibrary.IVB6FixedString.Value
            Get
                ' Reading passes ChrW(0) as the third argument, while writing passes a space; keep
                ' that pairing when adding a new width.
                Return VBLibrary.VB6FixedString.Truncate(Buffer, BUFFERSIZE, ChrW(0))
            End Get
            Set(value As String)
                ' Each assignment replaces Buffer with the result of Truncate under the limit 1;
                ' the old string is never edited in place.
                Buffer = VBLibrary.VB6FixedString.Truncate(value, BUFFERSIZE, " "c)
            End Set
        End Property

        Public Function Clone() As VB6FixedString_1
            ' The copy goes through the Value setter, so the clone's Buffer is rebuilt from what
            ' the getter returns; afterwards each instance has its own Buffer field.
            Return New VB6FixedString_1() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            ' A private, explicit ICloneable implementation: code holding the class type gets the
            ' typed Clone, while code holding ICloneable gets the same object typed as Object.
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' The same pattern with a width of 10. A VB6FixedString_10 and a VB6FixedString_1 are
    ''' unrelated types, so moving text between them means assigning one's Value to the other, which
    ''' goes through the target's Truncate with the target's limit.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_10
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 10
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

        Public Function Clone() As VB6FixedString_10
            Return New VB6FixedString_10() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' Width 14; Clone returns VB6FixedString_14, so a clone cannot be stored in a variable of
    ''' another width class.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_14
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 14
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

        Public Function Clone() As VB6FixedString_14
            Return New VB6FixedString_14() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' Width 20: marshaled inline as 20 characters, with Value passing 20 as the Truncate limit in
    ''' both directions.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_20
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 20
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

        Public Function Clone() As VB6FixedString_20
            Return New VB6FixedString_20() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' Width 25; apart from BUFFERSIZE and Clone's return type it is identical to the other
    ''' classes, so a change to the shared pattern must be made in all ten.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_25
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 25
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

        Public Function Clone() As VB6FixedString_25
            Return New VB6FixedString_25() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' Width 26, one more than VB6FixedString_25; the two are distinct types despite the near
    ''' sizes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_26
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 26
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

        Public Function Clone() As VB6FixedString_26
            Return New VB6FixedString_26() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' Width 3, declared after wider classes. The order of the classes in the module has no effect,
    ''' since each is a separate type.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_3
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 3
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

        Public Function Clone() As VB6FixedString_3
            Return New VB6FixedString_3() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' Width 34; assigning a 40-character string hands Truncate the limit 34.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_34
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 34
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

        Public Function Clone() As VB6FixedString_34
            Return New VB6FixedString_34() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' Width 8: the constructor asks GetEmptyBuffer for 8 characters, and the marshaled array is 8
    ''' characters wide.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_8
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 8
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

        Public Function Clone() As VB6FixedString_8
            Return New VB6FixedString_8() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

    ''' <summary>
    ''' Width 80, the widest class here; a string needing more characters has no matching class in
    ''' this module.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class VB6FixedString_80
        Implements VBLibrary.IVB6FixedString, ICloneable

        Private Const BUFFERSIZE As Integer = 80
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

        Public Function Clone() As VB6FixedString_80
            Return New VB6FixedString_80() With {.Value = Value}
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Class

End Module

Public Module ConstantesGP

    ''' <summary>
    ''' At 96 dots per inch there are 1440 twips per inch, and 1440 / 96 = 15, so a 300-twip width
    ''' is 20 pixels. The value is fixed and not read from the display.
    ''' </summary>
    Public Const TWIPS_PER_PIXEL As Integer = 15
    ''' <summary>
    ''' A fixed width of 17 with no unit attached; check how each caller uses it before mixing it
    ''' with TWIPS_PER_PIXEL.
    ''' </summary>
    Public Const SCROLL_WIDTH As Integer = 17

    '''''''''''''''''''''''''''''''''''''''''''''''''''
    'CONSTANTES DO PROJETO DE PRESTAÇÃO DE CONTAS
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Const PastaPrestacaoDeContasJALTENOR = "PrestacaoContas\JALTENOR"
    Public Const PastaPrestacaoDeContasIAMS = "PrestacaoContas\IAMS"
    '''''''''''''''''''''''''''''''''''''''''''''''''''


    Public Const ChaveImplantacaoSICOM = "EhImplantacaoSICOM"
    Public Const ClienteSM = "PM DORRELIA"
End Module
