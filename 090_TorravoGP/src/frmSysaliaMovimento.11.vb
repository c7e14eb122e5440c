' Folds accented Latin letters in a string to plain ASCII and strips or blanks other characters,
' and supplies the form's designer setup and disposal hooks. The character function works on its
' own, building a new string one character at a time, while the two overrides wrap the
' designer-generated initialization and component cleanup.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports GP.Comum
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Text
Imports GP
Imports VBLibrary

Partial Friend Class frmSysaliaMovimento
    Inherits frmBase

    'Required by the Windows Form Designer

    Function funAcertaCaracteresPessoaSYSALIA(pLinha) As String
        Dim Linha As String
        Dim Letra As String
        Dim j As Int16

        Linha = ""
        Letra = ""
        ' Maps each input character to zero or one output character; for example "João-d'Ávila"
        ' becomes "JoaodAvila".
        For j = 1 To VB6Methods.Len6(pLinha)
            On Error Resume Next
            Letra = Mid(pLinha, j, 1)
            Select Case Letra
                Case "á", "à", "â", "ä", "ã"
                    Letra = "a"
                Case "Á", "À", "Â", "Ä", "Ã"
                    Letra = "A"
                Case "é", "è", "ê", "ë"
                    Letra = "e"
                Case "É", "È", "Ê", "Ë"
                    Letra = "E"
                Case "í", "ì", "î", "ï"
                    Letra = "i"
                Case "Í", "Ì", "Î", "Ï"
                    Letra = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    Letra = "o"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    Letra = "O"
                Case "ú", "ù", "û", "ü"
                    Letra = "u"
                Case "Ú", "Ù", "Û", "Ü"
                    Letra = "U"
                Case "ý", "ÿ"
                    Letra = "y"
                Case "Ý"
                    Letra = "Y"
                Case "ç"
                    Letra = "c"
                Case "Ç"
                    Letra = "C"
                Case "ñ"
                    Letra = "n"
                Case "Ñ"
                    Letra = "N"
                ' Ordinal indicators become their base letter.
                Case "º"
                    Letra = "o"
                Case "ª"
                    Letra = "a"
                ' Apostrophes, acute accents and hyphens are removed rather than blanked, so the
                ' result can be shorter than the input.
                Case "'"
                    Letra = ""
                Case "´"
                    Letra = ""
                Case "-"
                    Letra = ""
                Case Else
                    ' Printable ASCII passes through unchanged, while control characters and any
                    ' unmapped non-ASCII character become one space, so the character count is
                    ' kept.
                    If Asc(Letra) > 31 And Asc(Letra) < 127 Then
                    Else
                        Letra = " "
                    End If
            End Select

            Linha = Linha + Letra
        Next

        Return Linha
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Owned components are released only on an explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed if component cleanup throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
