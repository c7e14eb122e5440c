' Turns a complement amount given as text into a string, returning "0" for blank input and
' otherwise the value passed through VB6Methods.Abs6 and then zzzFormataValor.
Imports VBLibrary

Partial Friend Class clsGeraAtosPessoal
    Implements IDisposable

#Region "    A T O S     D E     F O R M A Ç Ã O     D A     R E M U N E R A Ç Ã O    "

#Region "    C O N T E X T U A L I Z A Ç Ã O    "
#End Region

    Private Function RetornarVlComplemento(ByVal parVlComplemento As String) As String
        Dim strVlComplemento As String
        ' Default kept for empty or all-space input, so "   " returns "0".
        strVlComplemento = "0"

        If parVlComplemento.Trim <> "" Then
            ' Trim only tests for blank, and the untrimmed text goes to Abs6.
            strVlComplemento = zzzFormataValor(VB6Methods.Abs6(parVlComplemento))
        End If

        Return strVlComplemento
    End Function

#End Region

#Region "    A T O S     D E     F O R M A Ç Ã O     D A     R E M U N E R A Ç Ã O    "

#Region "    C O N T E X T U A L I Z A Ç Ã O    "

#End Region

#Region "    A T O S     D E     B A S E   F U N C I O N A L    "

#Region "    C O N T E X T U A L I Z A Ç Ã O    "

#End Region

#End Region

#End Region

End Class
