' Lets controllers drive the framework's controls through interfaces by mapping each interface
' member onto the control's own member of the same meaning. The implementations are private and
' forward both ways without changing values, so reading or writing through an interface reaches
' the very state the form's own code uses. Where one member answers two interfaces, such as a
' frame's Enabled or Text, both views share one implementation. A few members add VB6 behaviour of
' their own: ZOrder on buttons and grids, resizing a grid column's value list, stepping a grid to
' its next editable cell, and a picture box's flat or sunken border.
Imports System.Windows.Forms
Imports VBLibrary

' How the framework's controls answer the controllers' interfaces: the members a control
' already has under the same name.

Partial Public Class SUComboBox
    Implements ISUControl

    Public Property HelpContextID As Integer

    ''' <summary>
    ''' An omitted Index arrives as Nothing and is passed on unchanged, so the inherited AddItem
    ''' decides where the item goes.
    ''' </summary>
    Private Sub ISU_AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing) Implements ISUComboBox.AddItem
        AddItem(Item, Index)
    End Sub

    ''' <summary>
    ''' The index is forwarded as is, so it follows the inherited RemoveItem's own numbering.
    ''' </summary>
    Private Sub ISU_RemoveItem(ByVal Index As Integer) Implements ISUComboBox.RemoveItem
        RemoveItem(Index)
    End Sub

    ''' <summary>
    ''' The same Clear the ItemDataValues setter calls before refilling the list.
    ''' </summary>
    Private Sub ISU_Clear() Implements ISUComboBox.Clear
        Clear()
    End Sub

    ''' <summary>
    ''' Reads and writes reach the inherited ItemData, the same store ItemDataValues fills, so
    ''' values set either way are seen by both.
    ''' </summary>
    Private Property ISU_ItemData(ByVal Index As Integer) As Object Implements ISUComboBox.ItemData
        Get
            Return ItemData(Index)
        End Get
        Set(value As Object)
            ItemData(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' The text of one entry, using the inherited List's numbering.
    ''' </summary>
    Private Property ISU_List(ByVal Index As Integer) As String Implements ISUComboBox.List
        Get
            Return List(Index)
        End Get
        Set(value As String)
            List(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' The index of the item most recently added, the one ItemDataValues writes ItemData to right
    ''' after AddItem.
    ''' </summary>
    Private ReadOnly Property ISU_NewIndex As Integer Implements ISUComboBox.NewIndex
        Get
            Return NewIndex
        End Get
    End Property

    ''' <summary>
    ''' Answers ISUComboBox's Text only; the members below answer ISUControl.
    ''' </summary>
    Private Property ISU_Text As String Implements ISUComboBox.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' Name, Enabled, Visible and Focus forward to the control's own members, so a controller's
    ''' change shows on the form at once.
    ''' </summary>
    Private Property ISU_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISU_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISU_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function
End Class

Partial Public Class SUCommandButton
    Implements ISUControl

    ''' <summary>
    ''' The button's caption as ISUControl sees it.
    ''' </summary>
    Private Property ISUC_Text As String Implements ISUControl.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Property HelpContextID As Integer

    Private Property ISU_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISU_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISU_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function

    ''' <summary>VB6 ZOrder: 0 brings the button to the front, 1 sends it back.</summary>
    Public Sub ZOrder(Optional ByVal Position As Integer = 0)
        ' Any Position other than 0 sends the button back, so Position 2 acts as 1.
        If Position = 0 Then BringToFront() Else SendToBack()
    End Sub
End Class

Partial Public Class SULabel
    Implements ISUControl

    ''' <summary>
    ''' The label's caption as ISULabel sees it.
    ''' </summary>
    Private Property ISU_Text As String Implements ISULabel.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Property ISU_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISU_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISU_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function

    ''' <summary>
    ''' The same Tag object the form's code reads, not a copy held by the interface.
    ''' </summary>
    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class

Partial Public Class SUCheckBox
    ''' <summary>
    ''' Setting it from code goes through the base Checked, so when the check state changes,
    ''' OnCheckStateChanged raises Click just as a user click does.
    ''' </summary>
    Private Property ISU_Checked As Boolean Implements ISUCheckBox.Checked
        Get
            Return Checked
        End Get
        Set(value As Boolean)
            Checked = value
        End Set
    End Property
End Class

Partial Public Class SUGrid
    ''' <summary>
    ''' The grid's column count; ProximaCelulaEditavel below walks columns 1 through this number.
    ''' </summary>
    Private Property ISU_Columns As Integer Implements ISUGrid.Columns
        Get
            Return Columns
        End Get
        Set(value As Integer)
            Columns = value
        End Set
    End Property

    ''' <summary>
    ''' ColumnWidth is typed Short here, so widths go through the grid's own ColumnWidth at that
    ''' width.
    ''' </summary>
    Private Property ISU_ColumnWidth(ByVal Index As Integer) As Short Implements ISUGrid.ColumnWidth
        Get
            Return ColumnWidth(Index)
        End Get
        Set(value As Short)
            ColumnWidth(Index) = value
        End Set
    End Property

    Private Property ISU_DataMode As Integer Implements ISUGrid.DataMode
        Get
            Return DataMode
        End Get
        Set(value As Integer)
            DataMode = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, so whatever the grid's Recordset holds passes through without a cast.
    ''' </summary>
    Private Property ISU_Recordset As Object Implements ISUGrid.Recordset
        Get
            Return Recordset
        End Get
        Set(value As Object)
            Recordset = value
        End Set
    End Property

    ''' <summary>VB6 ZOrder: 0 brings the grid to the front, 1 sends it back.</summary>
    Public Sub ZOrder(Optional ByVal Position As Integer = 0)
        ' As on the button, any Position other than 0 sends the grid back.
        If Position = 0 Then BringToFront() Else SendToBack()
    End Sub
End Class

Partial Public Class SUGridColumn
    ''' <summary>Number of entries of the value list: a smaller number drops the last ones, a
    ''' larger one adds empty entries.</summary>
    Public Property VListCount As Integer
        Get
            Return VList.Count
        End Get
        Set(value As Integer)
            ' Math.Max keeps a negative value from emptying more than the list: setting -2 on five
            ' entries removes all five and stops at zero.
            While VList.Count > Math.Max(0, value)
                VList.RemoveAt(VList.Count - 1)
            End While
            ' Only grows when value is larger: on three entries, setting 5 adds two new empty
            ' SUGridVListItem entries at the end.
            While VList.Count < value
                VList.Add(New SUGridVListItem)
            End While
        End Set
    End Property
End Class

Partial Public Class SUMask
    ''' <summary>Selects all the text.</summary>
    Public Sub SelectAll()
        ' Selects the text of the mask's inner TextBox.
        TextBox.SelectAll()
    End Sub
End Class

Partial Public Class SUPictureBox
    ''' <summary>VB6 Appearance: a bordered picture box shows its border flat or sunken (3D).</summary>
    Public Property Appearance As VB6AppearanceConstants
        Get
            ' Any border other than FixedSingle, including no border at all, reads as vb3D.
            Return If(MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle, VB6AppearanceConstants.vbFlat, VB6AppearanceConstants.vb3D)
        End Get
        Set(value As VB6AppearanceConstants)
            ' A box without a border stays without one; Appearance only chooses between the two
            ' bordered styles.
            If MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None Then Exit Property
            ' vb3D gives Fixed3D and any other value gives FixedSingle, so vbFlat shows a single
            ' line.
            MyBase.BorderStyle = If(value = VB6AppearanceConstants.vb3D, System.Windows.Forms.BorderStyle.Fixed3D, System.Windows.Forms.BorderStyle.FixedSingle)
        End Set
    End Property
End Class

Partial Public Class SUGrid
    ''' <summary>True while a key (Tab, arrows) moves the current cell after editing: the cell's
    ''' CellChange then needs no move of its own.</summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property MovendoCelula As Boolean
        Get
            Return _movendo
        End Get
    End Property

    Private _movendo As Boolean

    ''' <summary>Moves the current cell to the next editable column (on to the next row after the
    ''' last one); False when there is none.</summary>
    Public Function ProximaCelulaEditavel() As Boolean
        ' With no rows there is no cell to move to.
        If Rows < 1 Then Return False
        ' A row index below 1 starts the search at row 1; the column starts where it is and is
        ' stepped before the first check, so the current cell itself is never chosen.
        Dim linha = Math.Max(1, RowIndex), col = ColumnIndex
        Do
            col += 1
            ' Past the last column the search wraps to column 1 of the next row; on the last row
            ' there is nowhere left, so the cell stays where it was and the result is False.
            If col > Columns Then
                If linha >= Rows Then Return False
                linha += 1
                col = 1
            End If
            ' Hidden or read-only columns are skipped. With 5 columns, at row 2 column 4 and
            ' column 5 read-only, the search wraps and lands on row 3 column 1 if that column is
            ' editable.
            If Column(col).Visible AndAlso Column(col).Editable Then
                RowIndex = linha
                ColumnIndex = col
                Return True
            End If
        Loop
    End Function
End Class

''' <summary>The frames (ISUFrame) and the picture (ISUControl) as the controllers hold them.</summary>
Partial Public Class SUFrame
    Implements ISUControl, ISUFrame

    ''' <summary>
    ''' Each member here answers both interfaces, so a controller holding the frame as either one
    ''' sees the same values.
    ''' </summary>
    Private Property ISUC_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISUC_Enabled As Boolean Implements ISUControl.Enabled, ISUFrame.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISUC_Visible As Boolean Implements ISUControl.Visible, ISUFrame.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISUC_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function

    Private Property ISUF_Text As String Implements ISUFrame.Text, ISUControl.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class

Partial Public Class SUFrameNoBorder
    Implements ISUControl, ISUFrame

    ''' <summary>
    ''' ISUFrame takes position and size as Single; they reach the frame's own Left, Top, Width and
    ''' Height without scaling.
    ''' </summary>
    Private Property ISUF_Left As Single Implements ISUFrame.Left
        Get
            Return Left
        End Get
        Set(value As Single)
            Left = value
        End Set
    End Property

    Private Property ISUF_Top As Single Implements ISUFrame.Top
        Get
            Return Top
        End Get
        Set(value As Single)
            Top = value
        End Set
    End Property

    Private Property ISUF_Width As Single Implements ISUFrame.Width
        Get
            Return Width
        End Get
        Set(value As Single)
            Width = value
        End Set
    End Property

    Private Property ISUF_Height As Single Implements ISUFrame.Height
        Get
            Return Height
        End Get
        Set(value As Single)
            Height = value
        End Set
    End Property

    Private Property ISUC_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISUC_Enabled As Boolean Implements ISUControl.Enabled, ISUFrame.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISUC_Visible As Boolean Implements ISUControl.Visible, ISUFrame.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISUC_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function

    ''' <summary>
    ''' One Text serves both ISUFrame and ISUControl.
    ''' </summary>
    Private Property ISUF_Text As String Implements ISUFrame.Text, ISUControl.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class

Partial Public Class SUImage
    Implements ISUControl, ISUImage

    Private Property ISUC_Text As String Implements ISUControl.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' The image shown, read and set through the control's own Picture.
    ''' </summary>
    Private Property ISUI_Picture As Drawing.Image Implements ISUImage.Picture
        Get
            Return Picture
        End Get
        Set(value As Drawing.Image)
            Picture = value
        End Set
    End Property

    ''' <summary>
    ''' Width and Height as ISUImage's Single values, passed to the control's own members without
    ''' scaling.
    ''' </summary>
    Private Property ISUI_Width As Single Implements ISUImage.Width
        Get
            Return Width
        End Get
        Set(value As Single)
            Width = value
        End Set
    End Property

    Private Property ISUI_Height As Single Implements ISUImage.Height
        Get
            Return Height
        End Get
        Set(value As Single)
            Height = value
        End Set
    End Property

    Private Property ISUC_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    ''' <summary>
    ''' Enabled and Visible answer ISUControl only, since ISUImage is given no mapping for them.
    ''' </summary>
    Private Property ISUC_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISUC_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISUC_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class

Partial Public Class SUPanel
    Implements ISUPanel

    ''' <summary>
    ''' Only ISUPanel is listed, so these ISUControl members are reached through it; ISUPanel
    ''' therefore carries ISUControl's members.
    ''' </summary>
    Private Property ISUC_Text As String Implements ISUControl.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Property ISUC_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISUC_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISUC_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISUC_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class
