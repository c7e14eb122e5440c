' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Drawing

''' <summary>VB6's global constants: key codes, Show's styles, colours.</summary>
Public Module VB6Constants
    ''' <summary>Show's style: modal.</summary>
    Public Const vbModal As Short = 1
    ''' <summary>Show's style: modeless.</summary>
    Public Const vbModeless As Short = 0
    ''' <summary>MousePointer: the hourglass.</summary>
    Public Const vbHourglass As Short = VBRUN.MousePointerConstants.vbHourglass
    ''' <summary>The mouse buttons and Alt as GetKeyState takes them.</summary>
    Public Const vbKeyLButton As Short = 1
    Public Const vbKeyRButton As Short = 2
    Public Const vbKeyMenu As Short = 18
    Public Const vbKeyBack As Short = 8
    Public Const vbKeyTab As Short = 9
    Public Const vbKeyReturn As Short = 13
    Public Const vbKeyEscape As Short = 27
    Public Const vbKeyPageUp As Short = 33
    Public Const vbKeyPageDown As Short = 34
    Public Const vbKeyEnd As Short = 35
    Public Const vbKeyHome As Short = 36
    Public Const vbKeyLeft As Short = 37
    Public Const vbKeyUp As Short = 38
    Public Const vbKeyRight As Short = 39
    Public Const vbKeyDown As Short = 40
    Public Const vbKeyDelete As Short = 46
    Public Const vbKey0 As Short = 48
    Public Const vbKey9 As Short = 57
    Public Const vbKeyP As Short = 80
    Public Const vbKeyF1 As Short = 112
    Public Const vbKeyF2 As Short = 113
    Public Const vbKeyF5 As Short = 116
    Public Const vbShiftMask As Short = 1
    Public Const vbCtrlMask As Short = 2
    Public Const vbAltMask As Short = 4
    ''' <summary>A label's alignment: to the left.</summary>
    Public Const vbLeftJustify As Short = VBRUN.AlignmentConstants.vbLeftJustify
    ''' <summary>A back style or border: transparent (none).</summary>
    Public Const vbTransparent As Short = 0
    ''' <summary>A border: a single fixed line.</summary>
    Public Const vbFixedSingle As Short = 1
    ''' <summary>Drag's action: ends the dragging.</summary>
    Public Const vbEndDrag As Integer = 2
    ''' <summary>Colours as VB6 gives them (OLE colours: &amp;HBBGGRR, system colours with the top bit set).</summary>
    Public Const vbBlack As Integer = &H0
    Public Const vbRed As Integer = &HFF
    Public Const vbWhite As Integer = &HFFFFFF
    Public Const vbYellow As Integer = &HFFFF
    Public Const vbBlue As Integer = &HFF0000
    Public Const vbKeySpace As Short = 32
    ''' <summary>TreeView Nodes.Add's relationship to the relative node.</summary>
    Public Const tvwFirst As Short = 0
    Public Const tvwLast As Short = 1
    Public Const tvwNext As Short = 2
    Public Const tvwPrevious As Short = 3
    Public Const tvwChild As Short = 4
    Public Const vbWindowBackground As Integer = &H80000005
    Public Const vbWindowFrame As Integer = &H80000006
End Module

''' <summary>VBA's functions under their VB6 names.</summary>
Public NotInheritable Class VBA
    Private Sub New()
    End Sub

    ''' <summary>StrConv's conversions.</summary>
    Public Enum VbStrConv
        vbUpperCase = 1
        vbLowerCase = 2
        vbProperCase = 3
        vbUnicode = 64
    End Enum

    Public Shared Function Format6(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal FirstDayOfWeek As Integer = 0, Optional ByVal FirstWeekOfYear As Integer = 0) As String
        Return VB6Methods.Format6(Expression, Style, FirstDayOfWeek, FirstWeekOfYear)
    End Function

    Public Shared Function Len6(ByVal Expression As Object) As Integer
        Return VB6Methods.Len6(Expression)
    End Function

    ''' <summary>VB6 CDate: text as a date in the current culture (dd/mm/yyyy here).</summary>
    Public Shared Function CDate6(ByVal Expression As Object) As Date
        Return CDate(Expression)
    End Function

    ''' <summary>VBA.Format, VBA.Mid and VBA.String as the code qualifies them: Format6, Mid and String6.</summary>
    Public Shared Function Format(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal FirstDayOfWeek As Integer = 0, Optional ByVal FirstWeekOfYear As Integer = 0) As String
        Return VB6Methods.Format6(Expression, Style, FirstDayOfWeek, FirstWeekOfYear)
    End Function

    Public Shared Function Mid(ByVal Str As String, ByVal Start As Integer, Optional ByVal Length As Object = Nothing) As String
        Return VB6Methods.Mid6(Str, Start, Length)
    End Function

    Public Shared Function [String](ByVal Number As Integer, ByVal Character As Object) As String
        Return VB6Methods.String6(Number, Character)
    End Function
End Class

Partial Public Module VB6VariantMethods
    ''' <summary>VB6 IsEmpty: an uninitialised value (Nothing here).</summary>
    Public Function IsEmpty6(ByVal Expression As Object) As Boolean
        Return Expression Is Nothing
    End Function
End Module

''' <summary>An image of a VB6 ImageList.</summary>
Public Class VB6ListImage
    Public Sub New(ByVal picture As Image, Optional ByVal key As String = "", Optional ByVal index As Integer = 0)
        Me.Picture = picture
        Me.Key = key
        Me.Index = index
    End Sub

    Public Property Picture As Image
    Public Property Key As String
    Public Property Index As Integer

    ''' <summary>The image as an icon-sized picture (16x16 unless it is smaller).</summary>
    Public Function ExtractIcon() As Image
        If Picture Is Nothing Then Return Nothing
        Dim larg = Math.Min(16, Picture.Width), alt = Math.Min(16, Picture.Height)
        Return New Bitmap(Picture, larg, alt)
    End Function
End Class

Namespace Events.Enums
    ''' <summary>Result of StrComp.</summary>
    Public Enum CompareResult
        Less = -1
        Equal = 0
        Greater = 1
        LessThan = Less
        GreaterThan = Greater
    End Enum

    ''' <summary>VB6 key codes, by their VB6 names.</summary>
    Public Enum Keys
        vbKeyBack = 8
        vbKeyTab = 9
        vbKeyReturn = 13
        vbKeyEscape = 27
        vbKeyPageUp = 33
        vbKeyPageDown = 34
        vbKeyEnd = 35
        vbKeyHome = 36
        vbKeyLeft = 37
        vbKeyUp = 38
        vbKeyRight = 39
        vbKeyDown = 40
        vbKeyDelete = 46
        vbKeyA = 65
        vbKeyC = 67
        vbKeyE = 69
        vbKeyG = 71
        vbKeyN = 78
        vbKeyO = 79
        vbKeyR = 82
        vbKeyT = 84
    End Enum

    Public NotInheritable Class Constants
        Private Sub New()
        End Sub

        Public Enum Keys
            vbKeyBack = 8
            vbKeyTab = 9
            vbKeyReturn = 13
            vbKeyEscape = 27
            vbKeyPageUp = 33
            vbKeyPageDown = 34
            vbKeyEnd = 35
            vbKeyHome = 36
            vbKeyLeft = 37
            vbKeyUp = 38
            vbKeyRight = 39
            vbKeyDown = 40
            vbKeyDelete = 46
        End Enum
    End Class
End Namespace
