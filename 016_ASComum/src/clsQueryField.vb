' Wraps one DAO field of an open recordset and exposes its name, raw value and typed readers. The
' name is copied when the wrapper is built, but every value read goes to the live field, so it
' reflects the row the recordset cursor is on. The typed readers go through the default ValueOrDef
' property, which swaps the DAO null marker for a default before Visual Basic converts the result
' to the property type.
Imports VBLibrary

Public Class clsQueryField

    Private field As DAOField
    Private _Name As String


#Region "Propriedades Publicas"

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property

#End Region


    Public Sub New(parField As DAOField)
        _Name = parField.Name
        Me.field = parField
    End Sub

    ''' <summary>
    ''' Verdadeiro se o valor for null no banco
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property [Null] As Boolean
        Get
            Return TypeOf field.Value Is DAONull
        End Get
    End Property

    Public ReadOnly Property Value As Object
        Get
            Return field.Value
        End Get
    End Property

    Default Public ReadOnly Property ValueOrDef(DefaultValue As Object) As Object
        Get
            Dim Valor As Object = field.Value
            ' Only the DAONull marker counts as null; any other value, including an empty string
            ' or zero, is returned unchanged.
            If TypeOf Valor Is DAONull Then
                Return DefaultValue
            Else
                Return Valor
            End If
        End Get
    End Property

    Public ReadOnly Property AsString As String
        Get
            Return ValueOrDef(String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Corresponde ao short no SQL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AsShort As Short
        Get
            ' Null becomes 0, and a non-null value outside the Short range fails during the
            ' implicit conversion.
            Return ValueOrDef(0)
        End Get
    End Property

    Public Function asEnum(Of T)() As T
        ' Unlike the As readers, this has no null handling: the raw value goes straight into the
        ' conversion to T.
        Return Value
    End Function

    ''' <summary>
    ''' Corresponde ao tinyint no SQL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AsByte As Byte
        Get
            Return ValueOrDef(0)
        End Get
    End Property

    Public ReadOnly Property AsInteger As Integer
        Get
            Return ValueOrDef(0)
        End Get
    End Property

    ''' <summary>
    ''' Corresponde ao bigint no SQL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AsLong As Long
        Get
            Return ValueOrDef(0)
        End Get
    End Property

    Public ReadOnly Property AsBoolean As Boolean
        Get
            Return ValueOrDef(False)
        End Get
    End Property

    Public ReadOnly Property AsDecimal As Decimal
        Get
            Return ValueOrDef(0)
        End Get
    End Property

    Public ReadOnly Property AsDate As Date
        Get
            ' Null gives clsQuery.EmptyDate, which callers can test with clsQuery.IsEmptyDate.
            Return ValueOrDef(clsQuery.EmptyDate)
        End Get
    End Property

    Public ReadOnly Property AsStringNullable As String
        Get
            Return ValueOrDef(Nothing)
        End Get
    End Property

    Public ReadOnly Property AsIntegerNullable As Integer?
        Get
            Dim valor As Object = ValueOrDef(Nothing)
            ' ValueOrDef(Nothing) returns Nothing for a null column, which becomes an empty
            ' Integer?. Any other value goes through CInt.
            If IsNothing(valor) Then
                Return Nothing
            Else
                Return CInt(valor)
            End If
        End Get
    End Property

    Public ReadOnly Property AsDateNullable(Optional ByVal parPadrao As Date? = Nothing) As Date?
        Get
            ' parPadrao replaces a null column. With no argument a null stays empty; with one,
            ' that date is returned.
            Dim valor As Object = ValueOrDef(parPadrao)
            If IsNothing(valor) Then
                Return Nothing
            Else
                Return CDate(valor)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Corresponde ao short no SQL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AsShortNullable As Short?
        Get
            ' Null yields an empty Short?, and other values are converted implicitly to Short.
            Return ValueOrDef(Nothing)
        End Get
    End Property

    Public ReadOnly Property AsDecimalNullable As Decimal?
        Get
            Dim valor As Object = ValueOrDef(Nothing)
            If IsNothing(valor) Then
                Return Nothing
            Else
                ' A non-null value is converted with CDec; null comes back as an empty Decimal?.
                Return CDec(valor)
            End If
        End Get
    End Property

End Class
