' Declares the form's labels, buttons and picture box with event hookup, plus a nested structure
' shaped like a shell file-information record whose two text fields are fixed-length strings of
' 260 and 80 characters. The structure can be deep-copied through its own Clone or through
' ICloneable.
Partial Class frmPortalAtualizaCadastro
    Inherits Torravo.GP.frmBase

    Public WithEvents lblCritica As SUControls.SULabel
    Public WithEvents lblDiferenca As SUControls.SULabel
    Public WithEvents cmdReprovar As SUControls.SUCommandButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents picIconeAssociado As SUControls.SUPictureBox
    Public WithEvents cmdAnexo As SUControls.SUCommandButton
    Public WithEvents lbldtAdmissao As SUControls.SULabel

    Friend Structure SHFILEINFO
        Implements System.ICloneable

        Public hIcon As Integer
        Public iIcon As Integer
        Public dwAttributes As Integer
        Public szDisplayName As VBLibrary.VB6FixedString
        Public szTypeName As VBLibrary.VB6FixedString

        ''' <summary>
        ''' Structures cannot declare a parameterless constructor, so this overload exists only to
        ''' run InitializeUDT; the Boolean value is ignored.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            szDisplayName = New VBLibrary.VB6FixedString(260)
            szTypeName = New VBLibrary.VB6FixedString(80)
        End Sub

        ''' <summary>
        ''' Copying Me duplicates the integer fields, then both fixed strings are replaced with
        ''' their own clones so the copy does not hold the original's string instances.
        ''' </summary>
        Public Function Clone() As SHFILEINFO
            Dim c As SHFILEINFO = Me
            c.szDisplayName = szDisplayName.Clone()
            c.szTypeName = szTypeName.Clone()
            Return c
        End Function

        ''' <summary>
        ''' Explicit interface member that returns the typed Clone result as Object for callers
        ''' going through ICloneable.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure
End Class
