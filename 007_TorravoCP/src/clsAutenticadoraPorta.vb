Imports System.IO
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices

Public Class clsAutenticadoraPorta
    Implements IDisposable

    'A porta da autenticadora dever ser LPT1 para Windows 95 e COM2, CO1 ou LPT1 para Windows NT/2000/XP
    'ATENÇÃO: Como as classes de IO do .NET não dão suporte a acesso direto a portas, utilizaremos o recurso do "Platform invoke" para fazer uma chamada ao CreateFile da API do windows.
    'A técnica utilizada não é documentada, por isso, alterações na API que fujam das especificações podem gerar falhas nessa classe.
    'Se após validação da classe, ocorrerem apresentação de caracteres diferentes para cada teste com o mesmo texto, pode ser um problema com a transmissão da Autenticadora.
    Private ReadOnly glfWriter As StreamWriter

    Private Declare Auto Function CreateFile Lib "kernel32.dll" _
    (ByVal lpFileName As String, _
     ByVal dwDesiredAccess As FileAccess, _
     ByVal dwShareMode As UInt32, _
     ByVal lpSecurityAttributes As IntPtr, _
     ByVal dwCreationDisposition As FileMode, _
     ByVal dwFlagsAndAttributes As UInt32, _
     ByVal hTemplateFile As IntPtr) As SafeFileHandle

    Public Sub New(ByVal parPorta As String)
        ' Share mode 0 asks Windows for exclusive access, so no other handle can open the port
        ' while this object holds it.
        Dim handleDoArquivo As SafeFileHandle = CreateFile(parPorta, FileAccess.Write, 0, IntPtr.Zero, FileMode.OpenOrCreate, 0, IntPtr.Zero)
        Dim arquivoParaGravar As New FileStream(handleDoArquivo, FileAccess.ReadWrite)
        glfWriter = New StreamWriter(arquivoParaGravar)
    End Sub

    Public Sub Imprimir(ByVal parTexto As String)
        ' StreamWriter buffers its output, so text may not reach the port until Fechar or Dispose
        ' flushes it.
        glfWriter.Write(parTexto)
    End Sub

    Public Sub ImprimirLinha(ByVal parTexto As String)
        glfWriter.WriteLine(parTexto)
    End Sub

    Public Sub Fechar()
        ' Close flushes the buffer and closes the stream and the port handle. After this, Imprimir
        ' and ImprimirLinha fail.
        glfWriter.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        glfWriter.Dispose()
    End Sub
End Class
