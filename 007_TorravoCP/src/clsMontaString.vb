' Builds a string by writing pieces into a preallocated buffer that grows in padded blocks, so
' appending a piece does not always create a new concatenation. glfComprimentoAtual marks how much
' of glfBuffer holds real text, Texto returns only that part, and Limpa discards everything so the
' next append reallocates.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Public Class clsMontaString

    ''' <summary>
    ''' Minimum growth step of the buffer, in characters.
    ''' </summary>
    Const INCREMENTO As Integer = 2048

    Dim glfBuffer As String
    Dim glfComprimentoAtual As Integer 'Comprimento da String
    Dim glfComprimentoBuffer As Integer

    Public Sub New()
        glfBuffer = ""
    End Sub

    ReadOnly Property Texto() As String
        Get
            Texto = Left(glfBuffer, glfComprimentoAtual)
        End Get
    End Property

    Public Sub Limpa()
        glfBuffer = vbNullString
        glfComprimentoAtual = 0
        glfComprimentoBuffer = 0
    End Sub

    '============= Comprimento
    Friend ReadOnly Property Comprimento() As Integer
        Get
            Return glfComprimentoAtual
        End Get
    End Property


    '=============
    Friend Sub AdicionaF(ByVal parTexto As String)
        Dim lximComprimentoTexto As Integer

        lximComprimentoTexto = VBLibrary.VB6Methods.Len6(parTexto)

        ' Unlike Adiciona, this routine returns at once for empty text.
        If lximComprimentoTexto = 0 Then Exit Sub

        ' The buffer grows when the new text would reach or pass its end, by the text's length if
        ' that exceeds INCREMENTO and by 2048 otherwise. Example: with 2040 of 2048 used, adding
        ' 10 gives 2050, so the buffer grows to 4096.
        If glfComprimentoAtual + lximComprimentoTexto >= glfComprimentoBuffer Then
            If lximComprimentoTexto > INCREMENTO Then
                glfBuffer = glfBuffer & VBLibrary.VB6Methods.String6(lximComprimentoTexto, 0)
            Else
                glfBuffer = glfBuffer & VBLibrary.VB6Methods.String6(INCREMENTO, 0)
            End If

            glfComprimentoBuffer = VBLibrary.VB6Methods.Len6(glfBuffer)
        End If
        ' The Mid statement overwrites padding in place instead of building a new string.
        Mid(glfBuffer, glfComprimentoAtual + 1, lximComprimentoTexto) = parTexto
        glfComprimentoAtual = glfComprimentoAtual + lximComprimentoTexto

    End Sub


    '=============
    Public Sub Adiciona(ByVal parTexto As String, Optional ByVal parDelimitador As String = "")
        Dim lximComprimentoTexto As Integer

        lximComprimentoTexto = VBLibrary.VB6Methods.Len6(parTexto)


        If glfComprimentoAtual + lximComprimentoTexto >= glfComprimentoBuffer Then
            If lximComprimentoTexto > INCREMENTO Then
                glfBuffer = glfBuffer & VBLibrary.VB6Methods.String6(lximComprimentoTexto, 0)
            Else
                glfBuffer = glfBuffer & VBLibrary.VB6Methods.String6(INCREMENTO, 0)
            End If

            glfComprimentoBuffer = VBLibrary.VB6Methods.Len6(glfBuffer)
        End If

        Mid(glfBuffer, glfComprimentoAtual + 1, lximComprimentoTexto) = parTexto
        glfComprimentoAtual = glfComprimentoAtual + lximComprimentoTexto

        'Check For A Delimiter & If Found Add, Recursive Call!
        If VBLibrary.VB6Methods.Len6(parDelimitador) Then
            ' The delimiter is added through this same routine without a delimiter of its own, so
            ' the recursion goes only one level deep.
            Adiciona(parDelimitador)
        End If

    End Sub

End Class
