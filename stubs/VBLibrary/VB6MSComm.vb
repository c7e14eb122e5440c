' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.IO.Ports
Imports System.Windows.Forms

''' <summary>VB6 MSComm (the serial port control) over System.IO.Ports.SerialPort: CommPort (1 is
''' COM1; on Unix /dev/ttyS0), Settings as "baud,parity,data bits,stop bits" (parity N, E, O, M or
''' S), PortOpen opens and closes the port, Output writes a string or bytes, OutBufferCount is what is
''' still to be sent, DTREnable the DTR line. A port that is not there raises MSComm's error 8002, one
''' in use 8005, bad settings 380.</summary>
Public Class VB6MSComm
    Inherits System.ComponentModel.Component

    Private _porta As SerialPort
    Private _commPort As Short = 1
    Private _settings As String = "9600,N,8,1"
    Private _dtrEnable As Boolean = True

    Public Property Name As String
    Public Property Name6 As String
    Public Property ParentForm As Control

    Public Property CommPort As Short
        Get
            Return _commPort
        End Get
        Set(value As Short)
            If PortOpen Then Err.Raise(8000, , "Operation not valid while the port is opened")
            If value < 1 Then Err.Raise(8002, , "Invalid port number")
            _commPort = value
        End Set
    End Property

    Public Property Settings As String
        Get
            Return _settings
        End Get
        Set(value As String)
            Dim anterior = _settings
            _settings = value
            Try
                Using teste As New SerialPort()
                    Configura(teste)
                End Using
            Catch ex As Exception
                _settings = anterior
                Err.Raise(380, , "Invalid property value")
            End Try
            If PortOpen Then Configura(_porta)
        End Set
    End Property

    Public Property DTREnable As Boolean
        Get
            Return _dtrEnable
        End Get
        Set(value As Boolean)
            _dtrEnable = value
            If PortOpen Then _porta.DtrEnable = value
        End Set
    End Property

    Private Sub Configura(ByVal porta As SerialPort)
        Dim p = _settings.Split(","c)
        porta.BaudRate = CInt(p(0))
        Select Case p(1).Trim().ToUpperInvariant()
            Case "E" : porta.Parity = Parity.Even
            Case "O" : porta.Parity = Parity.Odd
            Case "M" : porta.Parity = Parity.Mark
            Case "S" : porta.Parity = Parity.Space
            Case "N" : porta.Parity = Parity.None
            Case Else : Throw New ArgumentException("Paridade inválida: " & p(1))
        End Select
        porta.DataBits = CInt(p(2))
        Select Case p(3).Trim()
            Case "2" : porta.StopBits = StopBits.Two
            Case "1.5" : porta.StopBits = StopBits.OnePointFive
            Case "1" : porta.StopBits = StopBits.One
            Case Else : Throw New ArgumentException("Bits de parada inválidos: " & p(3))
        End Select
        porta.DtrEnable = _dtrEnable
    End Sub

    ''' <summary>The system's name of port CommPort.</summary>
    Private Function NomePorta() As String
        If Environment.OSVersion.Platform = PlatformID.Unix OrElse Environment.OSVersion.Platform = PlatformID.MacOSX Then
            Return "/dev/ttyS" & (_commPort - 1)
        End If
        Return "COM" & _commPort
    End Function

    Public Property PortOpen As Boolean
        Get
            Return _porta IsNot Nothing AndAlso _porta.IsOpen
        End Get
        Set(value As Boolean)
            If value = PortOpen Then
                If value Then Err.Raise(8005, , "Port already open")
                Exit Property
            End If
            If Not value Then
                _porta.Close()
                _porta.Dispose()
                _porta = Nothing
                Exit Property
            End If
            Dim porta As New SerialPort(NomePorta())
            Configura(porta)
            Try
                porta.Open()
            Catch ex As UnauthorizedAccessException
                porta.Dispose()
                Err.Raise(8005, , "Port already open")
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ArgumentException
                porta.Dispose()
                Err.Raise(8002, , "Invalid port number")
            End Try
            _porta = porta
        End Set
    End Property

    ''' <summary>Writes a string (each character one byte, as VB6 sends it) or an array of bytes.</summary>
    Public WriteOnly Property Output As Object
        Set(value As Object)
            If Not PortOpen Then Err.Raise(8012, , "The device is not open")
            Dim bytes = TryCast(value, Byte())
            If bytes Is Nothing Then bytes = Text.Encoding.GetEncoding(1252).GetBytes(CStr(value))
            _porta.Write(bytes, 0, bytes.Length)
        End Set
    End Property

    Public ReadOnly Property OutBufferCount As Integer
        Get
            Return If(PortOpen, _porta.BytesToWrite, 0)
        End Get
    End Property

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _porta IsNot Nothing Then _porta.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
