' Opens or focuses a form by name when another process sends WM_COPYDATA to a subclassed window.
' SubclassProc is the comctl32 subclass callback. It detaches itself on WM_NCDESTROY and hands the
' lParam of WM_COPYDATA to ChamaFuncao. ChamaFuncao reads the COPYDATASTRUCT and up to 255 bytes
' of payload, turns that ANSI text into Unicode, and takes the text before the first '#' as a form
' name.
Imports GPCT.Funcoes
Imports SULibrary
Imports VBLibrary

Module modMensageria

    ''' <summary>
    ''' Three 32-bit fields laid out as the Win32 COPYDATASTRUCT; lpData is used as an address to
    ''' copy from.
    ''' </summary>
    Friend Structure COPYDATASTRUCT
        Public dwData As Int32
        Public cbData As Int32
        Public lpData As Int32
    End Structure

    ''' <summary>
    ''' Standard Win32 message numbers for non-client destroy and copy-data.
    ''' </summary>
    Private Const WM_NCDESTROY As Short = &H82
    Private Const WM_COPYDATA As Short = &H4A

    Private Delegate Function RemoveWindowSubclass_CBK(ByVal hwnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32, ByVal uIdSubclass As Int32, ByVal dwRefData As Int32) As Int32

    Private Declare Function SetWindowSubclass Lib "comctl32" (ByVal hwnd As Int32, ByVal pfnSubclass As Int32, ByVal uIdSubclass As Int32, ByVal dwRefData As Int32) As Int32
    Private Declare Function DefSubclassProc Lib "comctl32" (ByVal hwnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByRef lpClassName As String, ByRef lpWindowName As String) As Integer
    Private Declare Function RemoveWindowSubclass Lib "comctl32" (ByVal hwnd As Int32, ByVal pfnSubclass As Int32, ByVal uIdSubclass As Int32) As Int32
    ''' <summary>
    ''' This overload takes the delegate type, so RemoveSubclass can pass AddressOf SubclassProc.
    ''' </summary>
    Private Declare Function RemoveWindowSubclass Lib "comctl32" (ByVal hwnd As Int32, ByVal pfnSubclass As RemoveWindowSubclass_CBK, ByVal uIdSubclass As Int32) As Int32
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef lpvDest As COPYDATASTRUCT, ByVal lpvSource As Int32, ByVal cbCopy As Int32)
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef lpvDest As Byte, ByVal lpvSource As Int32, ByVal cbCopy As Int32)

    Public Sub RemoveSubclass(ByVal hwnd As Int32, ByVal uIdSubclass As Int32)

        ' Any error from removal is ignored, including when the subclass is not installed.
        On Error Resume Next

        Call RemoveWindowSubclass(hwnd, AddressOf SubclassProc, uIdSubclass)

    End Sub

    Private Function SubclassProc(ByVal hwnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32, ByVal uIdSubclass As Int32, ByVal dwRefData As Int32) As Int32

        ' The subclass detaches on WM_NCDESTROY, and the message still goes to DefSubclassProc
        ' below.
        If wMsg = WM_NCDESTROY Then

            Call RemoveSubclass(hwnd, uIdSubclass)

        ElseIf wMsg = WM_COPYDATA Then

            ChamaFuncao(lParam)

        End If

        ' Every message, including the two handled above, goes on to the next handler in the
        ' chain.
        SubclassProc = DefSubclassProc(hwnd, wMsg, wParam, lParam)

    End Function

    Private Sub ChamaFuncao(ByVal lParam As Int32)

        Dim strDados As String = ""
        Dim bytArray(254) As Byte
        Dim intLoop As Short
        Dim objCOPYDATASTRUCT As COPYDATASTRUCT
        Dim strNomeForm As String = ""
        Dim intTamanho As Int32

        On Error GoTo 0

        ' Copies the structure from the address the sender passed in lParam.
        Call CopyMemory(objCOPYDATASTRUCT, lParam, VB6Methods.Len6(objCOPYDATASTRUCT))

        'Copia os dados enviados para a aplicação para outra variável.
        intTamanho = objCOPYDATASTRUCT.cbData
        ' Clamps the byte count to 0..255: cbData 300 copies 255 bytes, and -5 copies none.
        If intTamanho > bytArray.Length Then intTamanho = bytArray.Length
        If intTamanho < 0 Then intTamanho = 0
        Call CopyMemory(bytArray(0), objCOPYDATASTRUCT.lpData, intTamanho)

        'Converte os valores Ansi enviados pela aplicação para Unicode.
        strDados = VB6Methods.StrConv6(bytArray, VBLibrary.VBA.VbStrConv.vbUnicode, 0)

        If strDados <> "" Then

            ' "frmX#abc" gives "frmX"; with no '#', strNomeForm stays "".
            If InStr(strDados, "#") > 0 Then
                strNomeForm = Left(strDados, InStr(strDados, "#") - 1)
            End If

            For intLoop = 0 To VB6Methods.Forms6.Count - 1
                ' The first open form whose name matches gets focus, and the sub returns without
                ' maximizing mdiPrincipal.
                If VB6Methods.Forms6(intLoop).Name = strNomeForm Then
                    VB6Methods.Forms6(intLoop).SetFocus()
                    Exit Sub
                End If
            Next

            ' Creates a new form by name and shows it modeless (0).
            VB6Methods.Forms6.Add(strNomeForm).Show(0, Nothing)

        End If

        ' 2 is VB6's maximized window state.
        mdiPrincipal.WindowState = 2

    End Sub

    ''' <summary>
    ''' Sets the caller's variable to True and returns True; with no declared type, the result is an
    ''' Object.
    ''' </summary>
    Private Function zzzAtribuiTrue(ByRef parValor As Boolean)
        parValor = True
        zzzAtribuiTrue = True
    End Function

End Module
