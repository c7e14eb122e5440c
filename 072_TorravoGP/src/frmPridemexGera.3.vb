' Turns a text into uppercase plain ASCII of the same length. Accented letters, cedilla, tilde-N
' and the ordinal signs become bare capitals, and any other character outside printable ASCII
' becomes a space.
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Friend Class frmPridemexGera
    Inherits frmBase

    Private Function funTiraAcentuacao(ByVal pLinha) As Object 'já vem assim STRING

        '*****************************************************************************
        'Função.....: funTiraAcentuação
        'Objetivo...: Excluir todos os signos que tiverem acentuação tanto maiúsculos
        '             como minúsculos.
        'Data.......: 13/04/1999
        'Alteração..: 21/12/2005
        '*****************************************************************************

        Dim sL$, sTL$
        Dim iTL As Short

        ' Walks one-based positions, as Mid expects; an empty input skips the loop and returns an
        ' empty string.
        For iTL = 1 To Len6(pLinha)

            On Error GoTo ErrorHandler
            On Error Resume Next

            sL = CStr(Mid(pLinha, iTL, 1))

            Select Case sL
                Case "á", "à", "â", "ä", "ã" : sL = "A"
                Case "Á", "À", "Â", "Ä", "Ã" : sL = "A"
                Case "é", "è", "ê", "ë" : sL = "E"
                Case "É", "È", "Ê", "Ë" : sL = "E"
                Case "í", "ì", "î", "ï" : sL = "I"
                Case "Í", "Ì", "Î", "Ï" : sL = "I"
                Case "ó", "ò", "ô", "ö", "õ" : sL = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ" : sL = "O"
                Case "ú", "ù", "û", "ü" : sL = "U"
                Case "Ú", "Ù", "Û", "Ü" : sL = "U"
                Case "ý", "ÿ" : sL = "Y"
                Case "Ý" : sL = "Y"
                Case "ç" : sL = "C"
                Case "Ç" : sL = "C"
                Case "ñ" : sL = "N"
                Case "Ñ" : sL = "N"
                Case "º" : sL = "O"
                Case "ª" : sL = "A"
                Case Else
                    ' Codes 32 to 126 pass through unchanged; a tab (code 9) becomes a space.
                    If Asc(sL) > 31 And Asc(sL) < 127 Then
                        '-- não faz nada
                    Else
                        sL = Chr(32)
                    End If
            End Select

            sTL = sTL & sL

        Next iTL

        ' Uppercasing at the end also raises letters left as they were, so "Ação" gives "ACAO".
        funTiraAcentuacao = UCase(sTL)

        Exit Function

ErrorHandler:

        ' On the error path a critical message box is shown instead of returning a converted
        ' string.
        Call supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical)

    End Function

End Class
