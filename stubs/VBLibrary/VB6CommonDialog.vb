' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>VB6 CommonDialog over the Windows Forms file dialogs: ShowOpen/ShowSave (or Action 1/2)
''' fill FileName and FilterIndex; with CancelError a cancelled dialog raises VB error 32755.</summary>
Public Class VB6CommonDialog
    Inherits Component

    Public Property FileName As String = ""
    Public Property Filter As String = ""
    Public Property FilterIndex As Integer = 1
    Public Property InitDir As String = ""
    Public Property DialogTitle As String = ""
    Public Property DefaultExt As String = ""
    Public Property CancelError As Boolean
    ''' <summary>VB6 cdl flags; &amp;H2 (cdlOFNOverwritePrompt) asks before overwriting.</summary>
    Public Property Flags As Integer

    ''' <summary>VB6 Action: set to 1 shows the Open dialog, 2 the Save dialog.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Action As Short
        Get
            Return 0
        End Get
        Set(value As Short)
            Select Case value
                Case 1 : ShowOpen()
                Case 2 : ShowSave()
                Case Else : Err.Raise(5, , "Invalid procedure call or argument")
            End Select
        End Set
    End Property

    Public Sub ShowOpen()
        Using d As New OpenFileDialog()
            Mostra(d)
        End Using
    End Sub

    Public Sub ShowSave()
        Using d As New SaveFileDialog()
            d.OverwritePrompt = (Flags And &H2) <> 0
            Mostra(d)
        End Using
    End Sub

    ''' <summary>The window the dialogs open over (none: the active one).</summary>
    Protected Overridable ReadOnly Property Dono As IWin32Window
        Get
            Return Nothing
        End Get
    End Property

    Private Sub Mostra(ByVal d As FileDialog)
        d.FileName = FileName
        d.Filter = Filter
        If FilterIndex > 0 Then d.FilterIndex = FilterIndex
        If InitDir <> "" Then d.InitialDirectory = InitDir
        If DialogTitle <> "" Then d.Title = DialogTitle
        If DefaultExt <> "" Then d.DefaultExt = DefaultExt
        If d.ShowDialog(Dono) = DialogResult.OK Then
            FileName = d.FileName
            FilterIndex = d.FilterIndex
        ElseIf CancelError Then
            Err.Raise(32755, , "Cancel was selected.")
        End If
    End Sub
End Class
