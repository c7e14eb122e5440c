Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>VB6 DriveListBox: lists the machine's drives (roots); Drive is the chosen one and
''' Change is raised when it changes. Setting a drive that isn't there raises VB error 68.</summary>
Partial Public Class SUDriveListBox
    Inherits ComboBox
    Implements ISupportInitialize

    Public Event Change()
    Public Property HelpContextID As Integer

    Public Sub New()
        MyBase.New()
        DropDownStyle = ComboBoxStyle.DropDownList
        For Each d In DriveInfo.GetDrives()
            Items.Add(d.Name)
        Next
        If Items.Count > 0 Then SelectedIndex = 0
    End Sub

    ''' <summary>The chosen drive; set it to a drive or any path on it.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Drive As String
        Get
            Return If(SelectedItem Is Nothing, "", CStr(SelectedItem))
        End Get
        Set(value As String)
            Dim raiz = Path.GetPathRoot(If(value, ""))
            If String.IsNullOrEmpty(raiz) Then Err.Raise(68, , "Device unavailable")
            For i = 0 To Items.Count - 1
                If String.Equals(CStr(Items(i)), raiz, StringComparison.OrdinalIgnoreCase) Then
                    SelectedIndex = i
                    Exit Property
                End If
            Next
            Err.Raise(68, , "Device unavailable")
        End Set
    End Property

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        RaiseEvent Change()
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>VB6 DirListBox: VBLibrary's VB6DirListBox (Path, Change, the open folder and its
''' folders, List/ListIndex/ListCount as VB6 numbers them), with KeyPress and a help topic.</summary>
Partial Public Class SUDirListBox
    Inherits VB6DirListBox
    Implements ISupportInitialize

    ''' <summary>VB6 KeyPress: KeyAscii set to 0 drops the key, another value types that one.</summary>
    Public Shadows Event KeyPress(ByRef KeyAscii As Short)
    Public Property HelpContextID As Integer

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim tecla = CShort(AscW(e.KeyChar))
        RaiseEvent KeyPress(tecla)
        SUFontes.AplicaTecla(e, tecla)
        MyBase.OnKeyPress(e)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>The framework's common dialog: VBLibrary's VB6CommonDialog (open and save, Action 1
''' and 2) over the form named ParentForm, plus the colour dialog (Action 3: Color out, and in
''' with Flags cdlCCRGBInit, 1) and the font dialog (Action 4: FontName and FontSize in and out);
''' with CancelError a cancel raises VB error 32755.</summary>
Public Class SUCommonDialog
    Inherits VB6CommonDialog

    Public Property Name As String = ""
    Public Property Name6 As String = ""
    Public Property ParentForm As Control
    Public Property FontName As String = ""
    Public Property FontSize As Single = 8
    Public Property Color As Drawing.Color = Drawing.Color.Black
    Public Property OpenFileDialog As OpenFileDialog
    Public Property SaveFileDialog As SaveFileDialog
    Public Property ColorDialog As ColorDialog
    Public Property FontDialog As FontDialog
    Public Property PrintDialog As PrintDialog

    Protected Overrides ReadOnly Property Dono As IWin32Window
        Get
            Return TryCast(ParentForm, IWin32Window)
        End Get
    End Property

    ''' <summary>VB6 Action: 3 shows the colour dialog, 4 the font dialog; 1 and 2 the open and save dialogs.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Action As Short
        Get
            Return MyBase.Action
        End Get
        Set(value As Short)
            Select Case value
                Case 3 : ShowColor()
                Case 4 : ShowFont()
                Case Else : MyBase.Action = value
            End Select
        End Set
    End Property

    Public Sub ShowColor()
        Using d As New ColorDialog()
            If (Flags And &H1) <> 0 Then d.Color = Color
            If d.ShowDialog(Dono) = DialogResult.OK Then
                Color = d.Color
            ElseIf CancelError Then
                Err.Raise(32755, , "Cancel was selected.")
            End If
        End Using
    End Sub

    Public Sub ShowFont()
        Using d As New FontDialog()
            d.Font = New Drawing.Font(If(FontName = "", Control.DefaultFont.Name, FontName), If(FontSize > 0, FontSize, 8.0F))
            If d.ShowDialog(Dono) = DialogResult.OK Then
                FontName = d.Font.Name
                FontSize = d.Font.Size
            ElseIf CancelError Then
                Err.Raise(32755, , "Cancel was selected.")
            End If
        End Using
    End Sub
End Class

''' <summary>A menu entry of the framework's main windows: VB6Menu's (Caption, HelpContextID naming its help page).</summary>
Public Class SUMenu
    Inherits VB6Menu
End Class

''' <summary>VB6 FileListBox: the files of Path that match Pattern ("*.pdf", several separated
''' by ";"); FileName is the chosen one ("" for none).</summary>
Partial Public Class SUFileListBox
    Inherits ListBox

    Private _path As String = Directory.GetCurrentDirectory()
    Private _pattern As String = "*.*"

    Public Event DblClick()

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        RaiseEvent DblClick()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Path As String
        Get
            Return _path
        End Get
        Set(value As String)
            If Not Directory.Exists(value) Then Err.Raise(76, , "Path not found")
            _path = value
            Lista()
        End Set
    End Property

    Public Property Pattern As String
        Get
            Return _pattern
        End Get
        Set(value As String)
            _pattern = If(String.IsNullOrEmpty(value), "*.*", value)
            Lista()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FileName As String
        Get
            Return If(SelectedItem Is Nothing, "", CStr(SelectedItem))
        End Get
        Set(value As String)
            SelectedIndex = Items.IndexOf(IO.Path.GetFileName(If(value, "")))
        End Set
    End Property

    Private Sub Lista()
        BeginUpdate()
        Items.Clear()
        Try
            Dim nomes As New SortedSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each padrao In _pattern.Split(";"c)
                For Each f In Directory.GetFiles(_path, padrao.Trim())
                    nomes.Add(IO.Path.GetFileName(f))
                Next
            Next
            For Each n In nomes
                Items.Add(n)
            Next
        Catch ex As UnauthorizedAccessException
        End Try
        EndUpdate()
    End Sub
End Class
