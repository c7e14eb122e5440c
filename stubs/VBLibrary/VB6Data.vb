' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>VB6's Data control: Refresh opens RecordSource (a table or a query) on its database
''' into Recordset. The database is the one given in Database, else the one that Connect (an
''' "ODBC;..." string) or DatabaseName (an ODBC connection string) names, opened on the first Refresh.
''' It shows its Caption.</summary>
Public Class VB6Data
    Inherits Control

    Private _banco As DAODatabase
    Private _connect As String = ""
    Private _databaseName As String = ""

    Public Property Connect As String
        Get
            Return _connect
        End Get
        Set(value As String)
            If value <> _connect Then _banco = Nothing
            _connect = If(value, "")
        End Set
    End Property

    Public Property DatabaseName As String
        Get
            Return _databaseName
        End Get
        Set(value As String)
            If value <> _databaseName Then _banco = Nothing
            _databaseName = If(value, "")
        End Set
    End Property

    Public Property RecordSource As String = ""
    ''' <summary>The options DAO opens the recordset with (64: the query goes to the server as it is).</summary>
    Public Property Options As Integer
    Public Property RecordsetType As Short
    Public Property DefaultType As Short
    Public Property DefaultCursorType As VBRUN.DefaultCursorTypeConstants = VBRUN.DefaultCursorTypeConstants.vbUseDefaultCursor
    Public Property Exclusive As Boolean
    Public Property [ReadOnly] As Boolean

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Database As DAODatabase
        Get
            Return _banco
        End Get
        Set(value As DAODatabase)
            _banco = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Recordset As DAORecordset

    ''' <summary>Reads RecordSource again into Recordset (opening the database first if needed).</summary>
    Public Overrides Sub Refresh()
        If _banco Is Nothing Then
            Dim odbc = _connect.StartsWith("ODBC;", StringComparison.OrdinalIgnoreCase)
            If Not odbc AndAlso _databaseName = "" Then Throw New InvalidOperationException("O controle de dados não tem banco de dados (Connect/DatabaseName).")
            _banco = New DAOWorkspace().OpenDatabase(_databaseName, Nothing, [ReadOnly], If(odbc, _connect, ""))
        End If
        Recordset = _banco.OpenRecordset(RecordSource, RecordsetType, Options)
        MyBase.Refresh()
    End Sub

    Public Sub Recordset_MoveFirst()
        Recordset.MoveFirst()
    End Sub

    Public Sub Recordset_MoveLast()
        Recordset.MoveLast()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.Sunken)
        TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        Invalidate()
    End Sub
End Class
