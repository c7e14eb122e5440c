' Decides by executable name whether the menu hierarchy should run, and strips line breaks, tabs
' and backspaces from text. Both functions stand alone and share no state.
#Region " Imports "

Imports System.Data.SqlClient

Imports GP.Dominio
Imports GP.DAO
Imports SULibrary.SU
Imports VBLibrary.VB6Methods

#End Region

Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.eSocial.Model
Imports Torravo.GP.eSocial

Imports _BACPARAM = SULibrary.Win32.RegEdit.REGEDITCLASS_CLS_PARAM
Imports GP.Global


Partial Public Module modGPLIB
    Public Function ExecutaHierarquiaMenus() As Boolean
        ' Every name in the first Case falls through without an assignment, so the function
        ' returns its default False for those executables.
        Select Case UCase(App6.EXEName)
            Case "GPAL", "GPAV", "GPCS", "GPIC", "GPCT", _
                 "GPCR", "GPCO", "GPCB", "GP13", "GP14", _
                 "GPFD", "GPEE", "GPEV", "GPFE", "GPFP", _
                 "GPGERA", "GPRELATO", "GPVERBA", "GPVERSAO", _
                 "GPIG", "GPLI", "GPLT", "GPMC", "GPMI", _
                 "GPMV", "GPMP", "GPPE", "GPPP", "GP", _
                 "GPPV", "GPRE", "GPRO", "GPRM", "GPRP", _
                 "GPTB", "GPTS", "GPTR", "GPVT", "GPVA", _
                 "GPVE", "GPJCB", "GPJEX", "GPJREL", _
                 "GPJIPR", "GPJAVA", "GPJREP", "GPJMAG", _
                 "GPJRO", "ACVERBA", "BAC0023", "BAC0031", _
                 "BAC0042", "BAC0043", "BAC0054", "BAC0058", _
                 "BAC0060", "BAC0061", "BAC0062", "BAC063", "BAC0064", _
                 "BAC0065", "BACAFAST", "BACFER", "GPPMSS", "GPESOCIAL", "GPPS", "GPPORTALSERVIDOR"
            ' Any other executable gets True.
            Case Else
                ExecutaHierarquiaMenus = True
        End Select
    End Function

    Public Function TiraEnter2(pStr As String) As String
        Dim interStr As String
        Dim cont As Short
        interStr = Trim(pStr)
        TiraEnter2 = ""
        ' A blank or all-space input returns an empty string, and the loop below never runs.
        If Len6(interStr) = 0 Then
            TiraEnter2 = interStr
        End If
        Do While Len6(interStr) > 0
            ' The Or of the InStr positions is nonzero when any of the four characters is present.
            If InStr(interStr, vbCr) Or InStr(interStr, vbLf) Or InStr(interStr, vbTab) Or InStr(interStr, vbBack) Then
                ' The cut point is sought for carriage return first, then line feed, tab and
                ' backspace.
                cont = InStr(interStr, vbCr)
                If cont = 0 Then
                    cont = InStr(interStr, vbLf)
                End If
                If cont = 0 Then
                    cont = InStr(interStr, vbTab)
                End If
                If cont = 0 Then
                    cont = InStr(interStr, vbBack)
                End If
                ' For "a" & vbCrLf & "b", the first pass keeps "a", the second drops the line feed
                ' and the third appends "b", giving "ab".
                TiraEnter2 = TiraEnter2 & Mid(interStr, 1, cont - 1)
                interStr = Mid(interStr, cont + 1)
            Else
                TiraEnter2 = TiraEnter2 & interStr
                Exit Do
            End If
        Loop
    End Function

End Module
