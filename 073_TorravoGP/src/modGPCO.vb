' Declares two fixed-length record structures and two text conversion functions. typMunicipio and
' VerbaFicha1 keep their fixed-length strings as VB6FixedString fields. InitializeUDT must create
' those fields, through New(True) or a direct call, before the fields or Clone are used.
' Converte_TextoC turns a trimmed string into capitalised words while keeping a few connecting
' words in lower case. Converte_Texto_UTF8 rewrites listed character codes and two-character
' sequences into accented letters. Both functions trim the input and read '|' as a space.
Option Strict Off
Option Explicit On

Imports VBLibrary

Structure typMunicipio
    Implements System.ICloneable

    Public campo1 As VBLibrary.VB6FixedString 'nome do município
    Public campo2 As VBLibrary.VB6FixedString 'UF
    Public campo3 As Short       'código do município
    Public campo4 As Short       'código da UF
    Public campo5 As Integer     'todas as posições reservadas
    'para uso futuro
    Public campo6 As String      'Campo de ID (alterar 2 também)

    ''' <summary>
    ''' Structures cannot declare a parameterless constructor, so this one takes an ignored flag
    ''' only to run InitializeUDT.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' Sizes the fixed strings at 50 and 2 characters; until it runs, campo1 and campo2 are Nothing
    ''' and Clone throws NullReferenceException.
    ''' </summary>
    Public Sub InitializeUDT()
        campo1 = New VBLibrary.VB6FixedString(50)
        campo2 = New VBLibrary.VB6FixedString(2)
    End Sub

    Public Function Clone() As typMunicipio
        ' Assigning Me copies every field; the two fixed strings are then replaced by their Clone
        ' results, while campo3 to campo6 keep the copied values.
        Dim copia As typMunicipio = Me
        copia.campo1 = campo1.Clone()
        copia.campo2 = campo2.Clone()
        Return copia
    End Function

    ''' <summary>
    ''' Lets the structure be cloned through ICloneable, returning the typed copy boxed as Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

End Structure

''' <summary>
''' Holds one verba entry with its amounts, quantities and one-letter flags; like typMunicipio, it
''' needs InitializeUDT before its fixed-string fields or Clone are used.
''' </summary>
Structure VerbaFicha1
    Implements System.ICloneable

    Public cdVerba As Short
    Public cdFaixaTempo As Short
    Public cdverbaOrigem As Short
    Public cdverbaDestino As Short
    Public TpCategoria As VBLibrary.VB6FixedString
    Public TpReferencia As VBLibrary.VB6FixedString
    Public DtPagamento As VBLibrary.VB6FixedString
    Public inHabilitadoMovto As VBLibrary.VB6FixedString
    Public inHabilitadoProcesso As VBLibrary.VB6FixedString
    Public inGravaFichaProcesso As VBLibrary.VB6FixedString
    Public inGravaFicha As VBLibrary.VB6FixedString
    Public inProporcional As VBLibrary.VB6FixedString
    Public vlComplemento As VBLibrary.VB6FixedString
    Public inRetificacao As VBLibrary.VB6FixedString
    Public vlBaseCalculo As Double
    Public VlIntegral As Double
    Public VlMensal As Double
    Public QtIntegral As Double
    Public QtMensal As Double
    Public vlIntegralC As Double
    Public vlIntegralD As Double
    Public vlAuxiliar As Double
    Public qtHorasIntegral As Double
    Public qtHorasMensal As Double

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' DtPagamento gets 10 characters, vlComplemento 8 and inProporcional 5, and the other seven
    ''' fields get 1 each.
    ''' </summary>
    Public Sub InitializeUDT()
        TpCategoria = New VBLibrary.VB6FixedString(1)
        TpReferencia = New VBLibrary.VB6FixedString(1)
        DtPagamento = New VBLibrary.VB6FixedString(10)
        inHabilitadoMovto = New VBLibrary.VB6FixedString(1)
        inHabilitadoProcesso = New VBLibrary.VB6FixedString(1)
        inGravaFichaProcesso = New VBLibrary.VB6FixedString(1)
        inGravaFicha = New VBLibrary.VB6FixedString(1)
        inProporcional = New VBLibrary.VB6FixedString(5)
        vlComplemento = New VBLibrary.VB6FixedString(8)
        inRetificacao = New VBLibrary.VB6FixedString(1)
    End Sub

    Public Function Clone() As VerbaFicha1
        ' All ten fixed-string fields are cloned; the Short and Double fields come from the value
        ' copy of Me.
        Dim copia As VerbaFicha1 = Me
        copia.TpCategoria = TpCategoria.Clone()
        copia.TpReferencia = TpReferencia.Clone()
        copia.DtPagamento = DtPagamento.Clone()
        copia.inHabilitadoMovto = inHabilitadoMovto.Clone()
        copia.inHabilitadoProcesso = inHabilitadoProcesso.Clone()
        copia.inGravaFichaProcesso = inGravaFichaProcesso.Clone()
        copia.inGravaFicha = inGravaFicha.Clone()
        copia.inProporcional = inProporcional.Clone()
        copia.vlComplemento = vlComplemento.Clone()
        copia.inRetificacao = inRetificacao.Clone()
        Return copia
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

End Structure

Module modGPCO

''' <summary>
''' Elements created with ReDim have Nothing in their fixed-string fields until InitializeUDT is
''' called on each one.
''' </summary>
Public arrayVerbaFicha1() As VerbaFicha1

''' <summary>
''' Capitalises the first character at the start and after a space, '.' or '/', and lowercases every
''' other character. For example, 'JOAO DA SILVA' becomes 'Joao da Silva'. Digits count as word
''' characters, so '10ABC' becomes '10abc'.
''' </summary>
Public Function Converte_TextoC(ByVal Ptexto As String) As String
    Dim texto1 As String
    Dim xpos As Short
    Dim xLetra As String
    Dim contadorEspaco As Short
    texto1 = Trim(Ptexto)

    xLetra = ""
    Dim Letra As String = ""
    contadorEspaco = True
    For xpos = 1 To VB6Methods.Len6(texto1)
        Letra = Mid(texto1, xpos, 1)

        If Letra = "|" Then
            Letra = " "
        End If

        If Letra = " " Or Letra = "." Or Letra = "/" Then
            ' A space that starts ' DOS ', ' DO ', ' DAS ', ' DA ' or ' DE ' leaves the flag off,
            ' so the connecting word stays lower case. The match is checked in upper case on the
            ' trimmed text, where '|' has not been replaced. '.' and '/' never match, because
            ' every pattern starts with a space.
            If Mid(UCase(texto1), xpos, 5) = " DOS " Or Mid(UCase(texto1), xpos, 4) = " DO " Or Mid(UCase(texto1), xpos, 5) = " DAS " Or Mid(UCase(texto1), xpos, 4) = " DA " Or Mid(UCase(texto1), xpos, 4) = " DE " Then
            Else
                contadorEspaco = True
            End If
        Else
            If contadorEspaco Then
                Letra = UCase(Letra)
            Else
                Letra = LCase(Letra)
            End If
            contadorEspaco = False
        End If

        xLetra = xLetra & Letra

    Next

    ' An empty or all-blank input returns a single space rather than an empty string.
    If xLetra <> "" Then
        Converte_TextoC = xLetra
    Else
        Converte_TextoC = " "
    End If

End Function

''' <summary>
''' Maps each character by its Asc value, which for non-ASCII characters depends on the current ANSI
''' code page; characters that are not listed are copied unchanged.
''' </summary>
Public Function Converte_Texto_UTF8(ByVal Ptexto As String) As String
    Dim xpos As Short
    Dim texto1 As String
    Dim xLetra As String
    Dim Letra As String
    texto1 = Trim(Ptexto)

    xLetra = ""
    Letra = ""

    For xpos = 1 To VB6Methods.Len6(texto1)
        Letra = Mid(texto1, xpos, 1)

        If Letra = "|" Then
            Letra = " "
        End If

        ' Each listed code maps to one letter. The second character of a matched 195 or 194 pair
        ' is skipped, so it is never mapped again here; e.g. 195 then 160 gives a space, not the
        ' 'á' of case 160.
        Select Case Asc(Letra)
            Case 128
                Letra = "Ç"
            Case 135
                Letra = "ç"
            Case 181
                Letra = "Á"
            Case 144
                Letra = "É"
            Case 214
                Letra = "Í"
            Case 224
                Letra = "Ó"
            Case 233
                Letra = "Ú"
            Case 183
                Letra = "À"
            Case 212
                Letra = "È"
            Case 222
                Letra = "Ì"
            Case 227
                Letra = "Ò"
            Case 235
                Letra = "Ù"
            Case 160
                Letra = "á"
            Case 130
                Letra = "é"
            Case 161
                Letra = "í"
            Case 162
                Letra = "ó"
            Case 163
                Letra = "ú"
            Case 133
                Letra = "à"
            Case 138
                Letra = "è"
            Case 141
                Letra = "ì"
            Case 149
                Letra = "ò"
            Case 151
                Letra = "ù"
            Case 131
                Letra = "Â"
            Case 136
                Letra = "Ê"
            Case 140
                Letra = "Î"
            Case 147
                Letra = "Ô"
            Case 150
                Letra = "Û"
            Case 182
                Letra = "â"
            Case 210
                Letra = "ê"
            Case 215
                Letra = "î"
            Case 226
                Letra = "ô"
            Case 234
                Letra = "û"
            Case 142
                Letra = "Ä"
            Case 211
                Letra = "Ë"
            Case 216
                Letra = "Ï"
            Case 153
                Letra = "Ö"
            Case 154
                Letra = "Ü"
            Case 132
                Letra = "ä"
            Case 137
                Letra = "ë"
            Case 139
                Letra = "ï"
            Case 148
                Letra = "ö"
            Case 129
                Letra = "ü"
            Case 198
                Letra = "ã"
            Case 199
                Letra = "Ã"
            Case 228
                Letra = "õ"
            Case 229
                Letra = "Õ"
            Case 39
                Letra = "'"
            ' A 195 followed by one of the listed codes becomes one letter, and raising xpos makes
            ' the loop skip the second character; e.g. 195 then 167 gives 'ç'. A 195 before an
            ' unlisted code is kept as is, and the next character is handled on its own. A 195 at
            ' the end becomes a space.
            Case 195
                If xpos < VB6Methods.Len6(texto1) Then
                    If Asc(Mid(texto1, xpos + 1, 1)) = 167 Then
                        Letra = "ç"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 163 Then
                        Letra = "ã"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 186 Then
                        Letra = "ú"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 169 Then
                        Letra = "é"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 45 Then
                        Letra = "í"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 161 Then
                        Letra = "á"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 160 Then
                        Letra = " "
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 135 Then
                        Letra = "Ç"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 131 Then
                        Letra = "Ã"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 179 Then
                        Letra = "ó"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 170 Then
                        Letra = "ê"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 173 Then
                        Letra = "í"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 180 Then
                        Letra = "ô"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 181 Then
                        Letra = "õ"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 141 Then
                        Letra = "í"
                        xpos = xpos + 1
                    ElseIf Asc(Mid(texto1, xpos + 1, 1)) = 162 Then
                        Letra = "â"
                        xpos = xpos + 1
                    End If
                Else
                    Letra = " "
                End If
            ' The pair 194, 160 is dropped entirely; a lone 194, or one followed by any other
            ' code, is kept.
            Case 194
                If xpos < VB6Methods.Len6(texto1) Then
                    If Asc(Mid(texto1, xpos + 1, 1)) = 160 Then
                        Letra = ""
                        xpos = xpos + 1
                    End If
                End If
        End Select
        xLetra = xLetra & Letra
    Next

    ' Unlike Converte_TextoC, an empty result stays empty.
    If xLetra <> "" Then
        Converte_Texto_UTF8 = xLetra
    Else
        Converte_Texto_UTF8 = ""
    End If
End Function

End Module
