' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Partial Public Module VB6Methods

    Private _dirAchados As List(Of String)
    Private _dirProximo As Integer

    ''' <summary>VB6 Dir: the first entry that matches the path's pattern (files; folders too, "." and
    ''' ".." first, with vbDirectory; a path ending in a separator lists the whole folder), "" when
    ''' none. Without a path, the next entry of the last search ("" at its end).</summary>
    Public Function Dir6(Optional ByVal PathName As String = Nothing, Optional ByVal Attributes As FileAttribute = FileAttribute.Normal) As String
        If PathName Is Nothing Then
            If _dirAchados Is Nothing Then Err.Raise(5, , "Invalid procedure call or argument")
            If _dirProximo >= _dirAchados.Count Then
                _dirAchados = Nothing
                Return ""
            End If
            _dirProximo += 1
            Return _dirAchados(_dirProximo - 1)
        End If
        Dim caminho = If(Path.DirectorySeparatorChar = "/"c, PathName.Replace("\"c, "/"c), PathName)
        Dim pastas = (Attributes And FileAttribute.Directory) = FileAttribute.Directory
        _dirAchados = New List(Of String)
        _dirProximo = 0
        If pastas AndAlso Not caminho.EndsWith(Path.DirectorySeparatorChar) AndAlso Directory.Exists(caminho) Then
            _dirAchados.Add(Path.GetFileName(caminho))
        Else
            Dim pasta = Path.GetDirectoryName(caminho)
            If String.IsNullOrEmpty(pasta) Then pasta = Directory.GetCurrentDirectory()
            Dim padrao = Path.GetFileName(caminho)
            If padrao = "" Then padrao = "*"
            If Directory.Exists(pasta) Then
                If pastas Then
                    If padrao = "*" OrElse padrao = "*.*" Then _dirAchados.AddRange({".", ".."})
                    _dirAchados.AddRange(Directory.GetDirectories(pasta, padrao).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d, StringComparer.OrdinalIgnoreCase))
                End If
                _dirAchados.AddRange(Directory.GetFiles(pasta, padrao).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase))
            End If
        End If
        Return Dir6()
    End Function

    ''' <summary>VB6 FileDateTime: when the file was last written.</summary>
    Public Function FileDateTime6(ByVal PathName As String) As Date
        Return File.GetLastWriteTime(If(Path.DirectorySeparatorChar = "/"c, PathName.Replace("\"c, "/"c), PathName))
    End Function

    ''' <summary>VB6 Error: the message of the current error (or of the error number given).</summary>
    Public Function Error6(Optional ByVal ErrorNumber As Object = Nothing) As String
        If ErrorNumber Is Nothing Then Return Err.Description
        Return VB.Conversion.ErrorToString(CInt(ErrorNumber))
    End Function

    ''' <summary>VB6 Mid: the text from Start (1-based), Length characters or to the end.</summary>
    Public Function Mid6(ByVal Str As String, ByVal Start As Integer, Optional ByVal Length As Object = Nothing) As String
        If Length Is Nothing Then Return VB.Strings.Mid(Str, Start)
        Return VB.Strings.Mid(Str, Start, CInt(Length))
    End Function

    ''' <summary>VB6 Round: to that many decimal places, a half to the even digit (banker's rounding).</summary>
    Public Function Round6(ByVal Number As Double, Optional ByVal NumDigitsAfterDecimal As Integer = 0) As Double
        Return Math.Round(Number, NumDigitsAfterDecimal, MidpointRounding.ToEven)
    End Function

    Public Function Round6(ByVal Number As Decimal, Optional ByVal NumDigitsAfterDecimal As Integer = 0) As Decimal
        Return Math.Round(Number, NumDigitsAfterDecimal, MidpointRounding.ToEven)
    End Function

    ''' <summary>Round of a value of any kind: a Decimal stays Decimal, anything else is a Double.</summary>
    Public Function Round6(ByVal Number As Object, Optional ByVal NumDigitsAfterDecimal As Integer = 0) As Object
        If TypeOf Number Is Decimal Then Return Round6(CDec(Number), NumDigitsAfterDecimal)
        Return Round6(CDbl(Number), NumDigitsAfterDecimal)
    End Function

    ''' <summary>VB6 StrConv: upper, lower or proper case (each word's first letter upper case, the
    ''' rest lower), or the bytes of a Windows-1252 text as a string (vbUnicode).</summary>
    Public Function StrConv6(ByVal Str As Object, ByVal Conversion As VBA.VbStrConv, Optional ByVal LocaleID As Integer = 0) As Object
        If Conversion = VBA.VbStrConv.vbUnicode Then
            Dim bytes = TryCast(Str, Byte())
            Return If(bytes IsNot Nothing, Text.Encoding.GetEncoding(1252).GetString(bytes), CStr(Str))
        End If
        Dim texto = If(Str Is Nothing OrElse TypeOf Str Is DBNull, "", CStr(Str))
        Select Case Conversion
            Case VBA.VbStrConv.vbUpperCase : Return texto.ToUpper()
            Case VBA.VbStrConv.vbLowerCase : Return texto.ToLower()
            Case VBA.VbStrConv.vbProperCase : Return CultureInfo.CurrentCulture.TextInfo.ToTitleCase(texto.ToLower())
            Case Else : Err.Raise(5, , "Invalid procedure call or argument")
        End Select
        Return texto
    End Function

    ''' <summary>VB6 Load: creates the form's window (and runs its Load) without showing it.</summary>
    Public Sub Load6(ByVal Obj As Object)
        Dim frm = TryCast(Obj, Form)
        If frm IsNot Nothing AndAlso Not frm.IsHandleCreated Then
            Dim h = frm.Handle
        End If
    End Sub

    ''' <summary>VB6 IsNumeric: a number in the current culture (an empty text is not).</summary>
    Public Function IsNumeric6(ByVal Expression As Object) As Boolean
        Return VB.Information.IsNumeric(Expression)
    End Function

    ''' <summary>VB6 CDate: a date or a text read as a date (dd/mm/yyyy here).</summary>
    Public Function CDate6(ByVal Expression As Object) As Date
        Return CDate(Expression)
    End Function
End Module

Partial Public Module VB6VariantMethods

    ''' <summary>VB6 Null.</summary>
    Public ReadOnly Property Null6 As Object
        Get
            Return DBNull.Value
        End Get
    End Property

    ''' <summary>VB6 Empty.</summary>
    Public ReadOnly Property Empty6 As Object
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>VB6 Chr: the character of that code (0-255 in the system's code page).</summary>
    Public Function Chr6(ByVal CharCode As Integer) As String
        Return Microsoft.VisualBasic.Strings.Chr(CharCode)
    End Function

    ''' <summary>VB6 CurDir: the current folder (the drive argument does not matter here).</summary>
    Public Function CurDir6(Optional ByVal Drive As String = "") As String
        Return IO.Directory.GetCurrentDirectory()
    End Function

    ''' <summary>VB6 IsMissing: the optional argument was not passed (it holds Missing6).</summary>
    Public Function IsMissing6(ByVal ArgName As Object) As Boolean
        Return TypeOf ArgName Is Reflection.Missing
    End Function

    Public Function DatePart6(ByVal Interval As String, ByVal DateValue As Object, Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As Integer
        Return DateAndTime.DatePart(Interval, DateValue, DayOfWeek, WeekOfYear)
    End Function

    ''' <summary>VB6 Trim ("" for Null).</summary>
    Public Function Trim6(ByVal Str As Object) As String
        If Str Is Nothing OrElse IsDBNull(Str) OrElse TypeOf Str Is DAONull Then Return ""
        Return Strings.Trim(CStr(Str))
    End Function

    Public Function IsNull6(ByVal Expression As Object) As Boolean
        Return TypeOf Expression Is DBNull
    End Function

    ''' <summary>VB6's Missing: an optional argument not passed.</summary>
    Public ReadOnly Property Missing6 As Object
        Get
            Return Reflection.Missing.Value
        End Get
    End Property

    ''' <summary>Turns each optional argument that still holds the migration's "not passed" marker
    ''' ("(Empty Value)" with a vertical tab and a form feed) into Missing6.</summary>
    Public Sub FixOptionalParameter6(ByRef p1 As Object, Optional ByRef p2 As Object = Nothing, Optional ByRef p3 As Object = Nothing, Optional ByRef p4 As Object = Nothing, Optional ByRef p5 As Object = Nothing, Optional ByRef p6 As Object = Nothing, Optional ByRef p7 As Object = Nothing, Optional ByRef p8 As Object = Nothing, Optional ByRef p9 As Object = Nothing, Optional ByRef p10 As Object = Nothing, Optional ByRef p11 As Object = Nothing)
        p1 = Ausente(p1)
        p2 = Ausente(p2)
        p3 = Ausente(p3)
        p4 = Ausente(p4)
        p5 = Ausente(p5)
        p6 = Ausente(p6)
        p7 = Ausente(p7)
        p8 = Ausente(p8)
        p9 = Ausente(p9)
        p10 = Ausente(p10)
        p11 = Ausente(p11)
    End Sub

    Private Function Ausente(ByVal valor As Object) As Object
        Return If(TypeOf valor Is String AndAlso CStr(valor) = "(Empty Value)" & vbVerticalTab & vbFormFeed, Missing6, valor)
    End Function

    ''' <summary>VB6 Val: the number at the start of the value's text (0 when none).</summary>
    Public Function Val6(ByVal Expression As Object) As Double
        Return VB.Conversion.Val(Expression)
    End Function

    Public Function IsObject6(ByVal Expression As Object) As Boolean
        Return Expression IsNot Nothing AndAlso Not TypeOf Expression Is ValueType AndAlso Not TypeOf Expression Is String AndAlso Not TypeOf Expression Is DBNull
    End Function

    ''' <summary>VB6 DateAdd: "yyyy", "q", "m", "y", "d", "w", "ww", "h", "n", "s".</summary>
    Public Function DateAdd6(ByVal Interval As String, ByVal Number As Double, ByVal DateValue As Object) As Date
        Return VB.DateAndTime.DateAdd(Interval.ToLowerInvariant(), Number, CDate(DateValue))
    End Function

    ''' <summary>VB6 DateDiff: the intervals crossed from Date1 to Date2 (negative when Date2 is earlier).</summary>
    Public Function DateDiff6(ByVal Interval As String, ByVal Date1 As Object, ByVal Date2 As Object, Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As Long
        Return VB.DateAndTime.DateDiff(Interval.ToLowerInvariant(), CDate(Date1), CDate(Date2), DayOfWeek, WeekOfYear)
    End Function
End Module

''' <summary>VB6's file statements over numbered files (Open, Print #, Put #, Close, FreeFile).</summary>
Public NotInheritable Class VB6FileMethods
    Private Sub New()
    End Sub

    Public Shared Function FreeFile6(Optional ByVal RangeNumber As Integer = 0) As Integer
        Return VB.FileSystem.FreeFile()
    End Function

    Public Shared Sub FileOpen6(ByVal FileNumber As Integer, ByVal FileName As String, ByVal Mode As OpenMode, Optional ByVal Access As OpenAccess = OpenAccess.Default, Optional ByVal Share As OpenShare = OpenShare.Default, Optional ByVal RecordLength As Integer = -1)
        VB.FileSystem.FileOpen(FileNumber, FileName, Mode, Access, Share, RecordLength)
    End Sub

    Public Shared Sub FileClose6(ParamArray FileNumbers As Integer())
        VB.FileSystem.FileClose(FileNumbers)
    End Sub

    ''' <summary>VB6 LOF: the open file's length in bytes.</summary>
    Public Shared Function LOF6(ByVal FileNumber As Integer) As Long
        Return VB.FileSystem.LOF(FileNumber)
    End Function

    ''' <summary>VB6 Seek: the 1-based position of the next read or write.</summary>
    Public Shared Function FileSeek6(ByVal FileNumber As Integer) As Long
        Return VB.FileSystem.Seek(FileNumber)
    End Function

    ''' <summary>VB6 Seek #: moves to the 1-based position.</summary>
    Public Shared Sub FileSeek6(ByVal FileNumber As Integer, ByVal Position As Long)
        VB.FileSystem.Seek(FileNumber, Position)
    End Sub

    ''' <summary>VB6 Get #: fills the byte array from the file (at the 1-based position, or the current one with -1).</summary>
    Public Shared Sub FileGet6(ByVal FileNumber As Integer, ByRef Value As Byte(), Optional ByVal RecordNumber As Long = -1, Optional ByVal ArrayIsDynamic As Boolean = False, Optional ByVal StringIsFixedLength As Boolean = False)
        VB.FileSystem.FileGet(FileNumber, Value, RecordNumber, ArrayIsDynamic, StringIsFixedLength)
    End Sub

    ''' <summary>VB6 Get # into a fixed-length string: as many characters as it holds.</summary>
    Public Shared Sub FileGet6(ByVal FileNumber As Integer, ByVal Value As VB6FixedString, Optional ByVal RecordNumber As Long = -1, Optional ByVal ArrayIsDynamic As Boolean = False, Optional ByVal StringIsFixedLength As Boolean = False)
        Dim texto = Value.Value
        VB.FileSystem.FileGet(FileNumber, texto, RecordNumber, True)
        Value.Value = texto
    End Sub

    ''' <summary>VB6 Line Input #: the next line of the file (without its line break).</summary>
    Public Shared Function FileLineInput6(ByVal FileNumber As Integer) As String
        Return FileSystem.LineInput(FileNumber)
    End Function

    ''' <summary>VB6 EOF: whether the file's end was reached.</summary>
    Public Shared Function EOF6(ByVal FileNumber As Integer) As Boolean
        Return FileSystem.EOF(FileNumber)
    End Function

    ''' <summary>VB6 Print #: the values on one line.</summary>
    Public Shared Sub FilePrintLine6(ByVal FileNumber As Integer, ParamArray Output As Object())
        VB.FileSystem.PrintLine(FileNumber, Output)
    End Sub

    ''' <summary>The same, under the name other callers give it.</summary>
    Public Shared Sub FilePrintLine(ByVal FileNumber As Integer, ParamArray Output As Object())
        VB.FileSystem.PrintLine(FileNumber, Output)
    End Sub

    ''' <summary>VB6 Seek # under another name: moves to the 1-based position.</summary>
    Public Shared Sub FileSeek(ByVal FileNumber As Integer, ByVal Position As Long)
        VB.FileSystem.Seek(FileNumber, Position)
    End Sub

    ''' <summary>VB6 Loc: the last record (or, in a sequential file, the 128-byte block) read or written.</summary>
    Public Shared Function Loc6(ByVal FileNumber As Integer) As Long
        Return VB.FileSystem.Loc(FileNumber)
    End Function

    ''' <summary>VB6 Print # ending in ";": the values with no line break after them.</summary>
    Public Shared Sub FilePrint6(ByVal FileNumber As Integer, ParamArray Output As Object())
        VB.FileSystem.Print(FileNumber, Output)
    End Sub

    ''' <summary>VB6 Put #: the value written in binary (a byte array as its bytes).</summary>
    Public Shared Sub FilePut6(ByVal FileNumber As Integer, ByVal Value As Object, Optional ByVal RecordNumber As Long = -1, Optional ByVal ArrayIsDynamic As Boolean = False, Optional ByVal StringIsFixedLength As Boolean = False)
        If TypeOf Value Is Byte() Then
            VB.FileSystem.FilePut(FileNumber, CType(Value, Byte()), RecordNumber, ArrayIsDynamic, StringIsFixedLength)
        Else
            VB.FileSystem.FilePutObject(FileNumber, Value, RecordNumber)
        End If
    End Sub
End Class

''' <summary>VB6's string functions that have no .NET twin of the same name.</summary>
Public Module VB6Strings
    ''' <summary>VB6 String$: the first character of the text repeated.</summary>
    Public Function VB6StrDup(ByVal Number As Integer, ByVal Character As String) As String
        Return New String(If(String.IsNullOrEmpty(Character), " "c, Character(0)), Math.Max(0, Number))
    End Function
End Module

''' <summary>The Scripting FileSystemObject's file members.</summary>
Public Class VB6FileSystemObject
    Public Function FileExists(ByVal FileSpec As String) As Boolean
        Return File.Exists(FileSpec)
    End Function

    Public Function FolderExists(ByVal FolderSpec As String) As Boolean
        Return Directory.Exists(FolderSpec)
    End Function

    ''' <summary>The folder part of a path ("C:\a\b.txt" gives "C:\a").</summary>
    Public Function GetParentFolderName(ByVal Path As String) As String
        Dim p = If(Path, "").TrimEnd("\"c, "/"c)
        Dim i = p.LastIndexOfAny({"\"c, "/"c})
        Return If(i < 0, "", p.Substring(0, i))
    End Function

    ''' <summary>The file's version ("" when it has none).</summary>
    Public Function GetFileVersion(ByVal FileName As String) As String
        If Not File.Exists(FileName) Then Return ""
        Return If(FileVersionInfo.GetVersionInfo(FileName).FileVersion, "")
    End Function
End Class

''' <summary>DAO's and ADO's constants for opening recordsets and databases.</summary>
Public Module DAOConstantes
    Public Const dbOpenTable As Integer = 1
    Public Const dbOpenDynaset As Integer = 2
    Public Const dbOpenSnapshot As Integer = 4
    Public Const dbOpenForwardOnly As Integer = 8
    Public Const dbSQLPassThrough As Integer = 64
    ''' <summary>Field types as DAO's bare constants (DAODataTypeEnum's values; dbLong and dbText are SULibrary's).</summary>
    Public Const dbBoolean As Integer = DAODataTypeEnum.dbBoolean
    Public Const dbByte As Integer = DAODataTypeEnum.dbByte
    Public Const dbInteger As Integer = DAODataTypeEnum.dbInteger
    Public Const dbCurrency As Integer = DAODataTypeEnum.dbCurrency
    Public Const dbSingle As Integer = DAODataTypeEnum.dbSingle
    Public Const dbDouble As Integer = DAODataTypeEnum.dbDouble
    Public Const dbDate As Integer = DAODataTypeEnum.dbDate
    Public Const dbBinary As Integer = DAODataTypeEnum.dbBinary
    Public Const dbLongBinary As Integer = DAODataTypeEnum.dbLongBinary
    Public Const dbMemo As Integer = DAODataTypeEnum.dbMemo
    Public Const dbChar As Integer = DAODataTypeEnum.dbChar
    Public Const dbGUID As Integer = DAODataTypeEnum.dbGUID
    Public Const dbBigInt As Integer = DAODataTypeEnum.dbBigInt
    Public Const dbDecimal As Integer = DAODataTypeEnum.dbDecimal
    Public Const dbFloat As Integer = DAODataTypeEnum.dbFloat
    Public Const dbTimeStamp As Integer = DAODataTypeEnum.dbTimeStamp
    ''' <summary>CreateWorkspace's kind: an ODBC (ODBCDirect) workspace (dbUseJet is SULibrary's).</summary>
    Public Const dbUseODBC As Integer = 1
    ''' <summary>A recordset that fails when another user changed the row being edited.</summary>
    Public Const dbSeeChanges As Integer = 512
    ''' <summary>A TableDef's attribute: a system table of the database.</summary>
    Public Const dbSystemObject As Integer = &H80000002
    Public Const dbExecuteSQL As Integer = 64
    Public Const dbDriverNoPrompt As Integer = 1
    Public Const adOpenDynamic As Integer = 2
    Public Const vbChecked As Integer = 1
    Public Const vbUnchecked As Integer = 0
    Public Const vbGrayed As Integer = 2
    Public Const vbDefault As Integer = 0
    Public Const vbKeyA As Short = 65
    Public Const vbKeyC As Short = 67
    Public Const vbKeyF As Short = 70
    Public Const vbKeyF3 As Short = 114
    Public Const vbKeyF11 As Short = 122
    ''' <summary>DAO Update's kind: the usual update (the only one here).</summary>
    Public Const dbUpdateRegular As Integer = 1
    ''' <summary>An identifier that holds nothing (0), as the callers compare keys with it.</summary>
    Public Const vbNullValue As Integer = 0
    ''' <summary>The flags its callers give PictureBox.Line to paint a ruler: a box filled with the
    ''' colour (the whole picture in BackColor, then ticks as boxes one line wide).</summary>
    Public Const vbBSInsideLine As VBRUN.GraphicsOptions = VBRUN.GraphicsOptions.BoxFilled
End Module

''' <summary>DAO's field types (DAOField.Type).</summary>
Public Enum DAODataTypeEnum
    dbBoolean = 1
    dbByte = 2
    dbInteger = 3
    dbLong = 4
    dbCurrency = 5
    dbSingle = 6
    dbDouble = 7
    dbDate = 8
    dbBinary = 9
    dbText = 10
    dbLongBinary = 11
    dbMemo = 12
    dbGUID = 15
    dbBigInt = 16
    dbChar = 18
    dbDecimal = 20
    dbFloat = 21
    dbTimeStamp = 23
End Enum

''' <summary>DAO's enumerations, by their DAO names.</summary>
Namespace DAOEnums
    Public Enum RecordsetTypeEnum
        dbOpenTable = 1
        dbOpenDynaset = 2
        dbOpenSnapshot = 4
        dbOpenForwardOnly = 8
        dbOpenDynamic = 16
    End Enum

    Public Enum RecordsetOptionEnum
        dbDenyWrite = 1
        dbDenyRead = 2
        dbReadOnly = 4
        dbAppendOnly = 8
        dbSQLPassThrough = 64
        dbFailOnError = 128
        dbSeeChanges = 512
    End Enum

    Public Enum WorkspaceTypeEnum
        dbUseODBC = 1
        dbUseJet = 2
    End Enum

    Public Enum DriverPromptEnum
        dbDriverComplete = 0
        dbDriverNoPrompt = 1
        dbDriverPrompt = 2
        dbDriverCompleteRequired = 3
        VB6DriverNoPrompt = dbDriverNoPrompt
    End Enum
End Namespace

Namespace Enumeradores
    ''' <summary>Options (parOpcoes) of a query: emSQLPadrao, the standard 512.</summary>
    Public Enum emConsulta
        emSQLPadrao = 512
    End Enum

    ''' <summary>The framework's supVerificaErro answers: 1 retry the statement (Resume), 2 the
    ''' error was shown (leave).</summary>
    Public Enum enuSUErro
        [Resume] = 1
        Sair = 2
    End Enum
End Namespace

''' <summary>Options of a DAO query: dbSQLPassThrough sends it to the server as it is written.</summary>
<Flags>
Public Enum DAOQueryFlags
    None = 0
    dbSQLPassThrough = 64
End Enum

Namespace DAO
    ''' <summary>Flags of a DAO query.</summary>
    <Flags>
    Public Enum DAODatabaseFlags
        None = 0
        ''' <summary>The statement is not written to the database's log.</summary>
        cdbQFO_NoLog = 1
    End Enum

    Public Module DAOConstantes
        ''' <summary>DAO's default cursor driver, given as a query's options: nothing asked.</summary>
        Public Const dbUseDefaultCursor As Integer = -1
    End Module
End Namespace

''' <summary>VB6's Variant where the code names it as a type: it holds any value (Value), is text
''' where text is wanted, converts to numbers, dates and Booleans as VB converts the value, and
''' compares and joins as its value does.</summary>
Public Class VB6Variant
    Public Sub New(Optional ByVal valor As Object = Nothing)
        Value = valor
    End Sub

    Public Property Value As Object

    Public Overrides Function ToString() As String
        Return If(Value Is Nothing OrElse TypeOf Value Is DBNull, "", CStr(Value))
    End Function

    Private Shared Function ValorDe(ByVal operando As Object) As Object
        Dim v = TryCast(operando, VB6Variant)
        Return If(v Is Nothing, operando, v.Value)
    End Function

    Public Shared Widening Operator CType(ByVal s As String) As VB6Variant
        Return New VB6Variant(s)
    End Operator
    Public Shared Widening Operator CType(ByVal v As VB6Variant) As String
        Return If(v Is Nothing, Nothing, CStr(v.Value))
    End Operator
    Public Shared Narrowing Operator CType(ByVal v As VB6Variant) As Integer
        Return CInt(v.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal v As VB6Variant) As Long
        Return CLng(v.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal v As VB6Variant) As Double
        Return CDbl(v.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal v As VB6Variant) As Decimal
        Return CDec(v.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal v As VB6Variant) As Date
        Return CDate(v.Value)
    End Operator
    Public Shared Narrowing Operator CType(ByVal v As VB6Variant) As Boolean
        Return CBool(v.Value)
    End Operator

    Public Shared Operator =(ByVal a As VB6Variant, ByVal b As Object) As Object
        Return CompilerServices.Operators.CompareObjectEqual(a.Value, ValorDe(b), False)
    End Operator
    Public Shared Operator <>(ByVal a As VB6Variant, ByVal b As Object) As Object
        Return CompilerServices.Operators.CompareObjectNotEqual(a.Value, ValorDe(b), False)
    End Operator
    Public Shared Operator =(ByVal a As VB6Variant, ByVal b As String) As Object
        Return CompilerServices.Operators.CompareObjectEqual(a.Value, b, False)
    End Operator
    Public Shared Operator <>(ByVal a As VB6Variant, ByVal b As String) As Object
        Return CompilerServices.Operators.CompareObjectNotEqual(a.Value, b, False)
    End Operator
    Public Shared Operator =(ByVal a As String, ByVal b As VB6Variant) As Object
        Return CompilerServices.Operators.CompareObjectEqual(a, b.Value, False)
    End Operator
    Public Shared Operator <>(ByVal a As String, ByVal b As VB6Variant) As Object
        Return CompilerServices.Operators.CompareObjectNotEqual(a, b.Value, False)
    End Operator
    Public Shared Operator &(ByVal a As VB6Variant, ByVal b As String) As String
        Return CStr(CompilerServices.Operators.ConcatenateObject(a.Value, b))
    End Operator
    Public Shared Operator &(ByVal a As String, ByVal b As VB6Variant) As String
        Return CStr(CompilerServices.Operators.ConcatenateObject(a, b.Value))
    End Operator
    Public Shared Operator &(ByVal a As VB6Variant, ByVal b As Object) As String
        Return CStr(CompilerServices.Operators.ConcatenateObject(a.Value, ValorDe(b)))
    End Operator
    Public Shared Operator &(ByVal a As Object, ByVal b As VB6Variant) As String
        Return CStr(CompilerServices.Operators.ConcatenateObject(ValorDe(a), b.Value))
    End Operator
End Class

''' <summary>A VB6 form or user control that holds components (a CommonDialog, a Timer) for them to
''' find their window: its ComponentsNET.</summary>
Public Interface IVB6ComponentContainer
    ReadOnly Property ComponentsNET As System.ComponentModel.IContainer
End Interface
