' Shared, stateless text helpers: fixed-width padding with optional overflow checks, CPF, CNPJ,
' CEP and date masks, currency format strings, and cleanup routines that strip characters, line
' breaks or symbols invalid in file names. Some members take ByRef arguments and rewrite the
' caller's variable instead of returning a value.
Imports SULibrary
Imports SULibrary.modSULIB
Imports System.IO
Imports VBLibrary

Public Class clsString
    ''' <summary>
    ''' Garante o diretório com terminação '\'
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EnsurePath(Path As String) As String
        If Not Path.EndsWith("\") Then
            Path &= "\"
        End If
        Return Path
    End Function

  ''' <summary>
  ''' On overflow, the rightmost Tam characters are kept unless ValidaLimite is set, in which case
  ''' it throws. For example, "12345" with Tam 3 gives "345", and "ab" with Tam 4 gives "  ab".
  ''' </summary>
  Public Shared Function FillStrLeftSpace(ByVal A As String, ByVal Tam As Integer, Optional ByVal ValidaLimite As Boolean = False) As String
    If (A.Length > Tam) Then
      If (ValidaLimite) Then
        Throw New System.Exception(String.Format("A string '{0}' ultrapassou o limite de {1} caracteres", A, Tam))
      Else
        A = Right(A, Tam)
      End If
    End If

    Return A.PadLeft(Tam)
  End Function

  ''' <summary>
  ''' On overflow, the leftmost characters are kept, so "12345" with Tam 3 gives "123". Short input
  ''' is padded on the right.
  ''' </summary>
  Public Shared Function FillStrRightSpace(ByVal A As String, ByVal Tam As Integer, Optional ByVal ValidaLimite As Boolean = False) As String
    If (A.Length > Tam) Then
      If (ValidaLimite) Then
        Throw New System.Exception(String.Format("A string '{0}' ultrapassou o limite de {1} caracteres", A, Tam))
      Else
        A = Left(A, Tam)
      End If
    End If

    Return A.PadRight(Tam)
  End Function

  ''' <summary>
  ''' "42" with Tam 5 gives "00042", and "123456" with Tam 4 gives "3456" unless ValidaLimite
  ''' throws.
  ''' </summary>
  Public Shared Function FillStrLeftZero(ByVal A As String, ByVal Tam As Integer, Optional ByVal ValidaLimite As Boolean = False) As String
    If (A.Length > Tam) Then
      If (ValidaLimite) Then
        Throw New System.Exception(String.Format("A string '{0}' ultrapassou o limite de {1} caracteres", A, Tam))
      Else
        A = Right(A, Tam)
      End If
    End If

    Return A.PadLeft(Tam, "0"c)
  End Function

  Public Shared Function FmtCEP(cep As Integer) As String
    Return VB6Methods.Format6(cep, "@@@@@-@@@", 0, 0)
  End Function

  Public Shared Function FmtCPF(cpf As String) As String
    '000.000.000-00
    Return VB6Methods.Format6(cpf, "000\.000\.000\-00", 0, 0)
  End Function

  Public Shared Function FmtCNPJ(cnpj As String) As String
    '00.000.000/0000-00
    Return VB6Methods.Format6(cnpj, "00\.000\.000/0000-00", 0, 0)
  End Function

  ''' <summary>
  ''' Dates that clsQuery.IsEmptyDate treats as empty print as an empty string. The slash is the
  ''' culture's date separator.
  ''' </summary>
  Public Shared Function FmtData(ByVal D As DateTime) As String
    If clsQuery.IsEmptyDate(D) Then
      Return String.Empty
    Else
      Return Format(D, "dd/MM/yyyy")
    End If
  End Function

  ''' <summary>
  ''' Strips only dots, hyphens and slashes, so "12.345.678/0001-90" becomes "12345678000190".
  ''' </summary>
  Public Shared Function RetiraFormatacaoCpfCnpj(ByVal valor As String) As String
    Return Replace(Replace(Replace(valor, ".", String.Empty), "-", String.Empty), "/", String.Empty)
  End Function

  ''' <summary>
  ''' A Nullable with no value boxes to Nothing and yields an empty string; any other value goes
  ''' through the DateTime overload.
  ''' </summary>
  Public Shared Function FmtData(ByVal D As Nullable(Of DateTime)) As String
    If IsNothing(D) Then
      Return String.Empty
    Else
      Return FmtData(D.Value)
    End If
  End Function

  Public Shared Function FmtDataHoraMin(ByVal D As DateTime) As String
    If clsQuery.IsEmptyDate(D) Then
      Return String.Empty
    Else
      Return Format(D, "dd/MM/yyyy HH:mm")
    End If
  End Function

  Public Shared Function FmtDataNullable(ByVal D As Nullable(Of DateTime)) As String
    If D Is Nothing OrElse D.HasValue = False Then
      Return String.Empty
    Else
      Return FmtData(D.Value)
    End If
  End Function

  ''' <summary>
  ''' Nothing also compares equal to String.Empty, so it returns no date. CDate parses by the
  ''' current culture and throws on text it cannot parse.
  ''' </summary>
  Public Shared Function StrDataToDateNullable(ByVal campo As String) As Nullable(Of DateTime)
    If campo = String.Empty Then
      Return Nothing
    Else
      Return CDate(campo)
    End If
  End Function

  ''' <summary>
  ''' Empty strings and Nothing are left untouched; any other value is rewritten in the caller's
  ''' variable.
  ''' </summary>
  Public Shared Sub DelFirstChar(ByRef A As String)
    If A <> String.Empty Then
      A = A.Remove(0, 1)
    End If
  End Sub

  Public Shared Sub DelLastChar(ByRef A As String)
    If A <> String.Empty Then
      A = A.Remove(A.Length - 1, 1)
    End If
  End Sub

  ''' <summary>
  ''' Casas sets the fixed number of decimals: 2 builds "#,##0.00", so 1234.5 formats as 1,234.50
  ''' with the culture's separators.
  ''' </summary>
  Public Shared Function FmtMoeda(ByVal V As Decimal, Optional ByVal Casas As Integer = 2) As String
    Return Format(V, "#,##0." & StrDup(Casas, "0"))
  End Function

  ''' <summary>
  ''' Doubled braces become literal ones, so casas 2 with posicao 0 yields "{0:#,####0.00}".
  ''' </summary>
  Public Shared Function RetornaFormatoMoeda(ByVal casas As Integer, Optional ByVal posicao As Short = 0) As String
    Return String.Format("{{{0}:#,####0.{1}}}", posicao, StrDup(casas, "0"))
  End Function

  ''' <summary>
  ''' Keeps, in order, each character that IsNumeric accepts: "(21) 9876-5432" becomes "2198765432".
  ''' </summary>
  Public Shared Function GetOnlyNumbers(ByVal A As String) As String
    Dim Str As String = String.Empty
    For Each c As Char In A
      If IsNumeric(c) Then
        Str &= c
      End If
    Next
    Return Str
  End Function

  ''' <summary>
  ''' Retorna se uma string tem somente números
  ''' </summary>
  ''' <param name="A"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function PossuiSomenteNumeros(ByVal A As String) As Boolean
    For Each c As Char In A
      If Not Char.IsDigit(c) Then
        Return False
      End If
    Next
    Return True
  End Function

  Public Shared Function funRemoveEnterETab(pTextoOriginal As String) As String
    funRemoveEnterETab = funRemoveEnter(pTextoOriginal)
    funRemoveEnterETab = Replace(funRemoveEnterETab, Chr(9), " ")
  End Function

  ''' <summary>
  ''' Only the CR+LF pair is replaced, so a lone CR or LF survives. Character code 160 also becomes
  ''' a space.
  ''' </summary>
  Public Shared Function funRemoveEnter(pOriginal As String) As String
    funRemoveEnter = Replace(pOriginal, vbCrLf, " ")
    funRemoveEnter = Replace(funRemoveEnter, Chr(160), " ")
  End Function

  Public Shared Sub RemoveEnter(ByRef pOriginal As String)
    pOriginal = Replace(pOriginal, vbCrLf, " ")
    pOriginal = Replace(pOriginal, Chr(160), " ")
  End Sub

  Public Shared Function RemoveInvalidFileNameChars(ByVal fileName As String) As String
    Dim ret As String = fileName
    For Each c As Char In Path.GetInvalidFileNameChars
      ret = ret.Replace(c, String.Empty)
    Next
    Return ret
  End Function

  ''' <summary>
  ''' Lowercases everything after the first character, so "são PAULO" becomes "São paulo".
  ''' </summary>
  Public Shared Function ToFirstLetterUpperCase(ByVal str As String) As String
    Dim ret As String = String.Empty
    If str.Length > 0 Then
      ret = str.Substring(0, 1).ToUpper()
      ret &= str.Substring(1).ToLower()
    End If
    Return ret
  End Function

  ''' <summary>
  ''' vbTextCompare makes the search case-insensitive; an empty pProcurar within non-empty text
  ''' gives True.
  ''' </summary>
  Public Shared Function InStrBool(pTexto As String, pProcurar As String) As Boolean
    Return InStr(pTexto, pProcurar, vbTextCompare) > 0
  End Function

  ''' <summary>
  ''' Keeps only the ASCII codes of 0-9, A-Z and a-z, so "Ação 1" becomes "Ao1".
  ''' </summary>
  Public Shared Function RemoveCaracteresEspeciais(texto As String) As String
    RemoveCaracteresEspeciais = "" 'Garante o retorno da string vazia.
    Dim codigo As Integer
    For i As Integer = 1 To VB6Methods.Len6(texto)
      codigo = Asc(Mid(texto, i, 1))
      If ((codigo >= 48) And (codigo <= 57)) Or ((codigo >= 65) And (codigo <= 90)) Or ((codigo >= 97) And (codigo <= 122)) Then
        RemoveCaracteresEspeciais += Mid(texto, i, 1)
      Else
        'Não está dentro dos caracteres permitidos.
      End If
    Next
  End Function

  ''' <summary>
  ''' Nothing and empty input are returned as given, and a negative tamanho makes Substring throw.
  ''' </summary>
  Shared Function Trunc(ByVal texto As String, ByVal tamanho As Integer) As String
    If String.IsNullOrEmpty(texto) OrElse texto.Length <= tamanho Then
      Return texto
    Else
      Return texto.Substring(0, tamanho)
    End If
  End Function

  Shared Function [ToLower](ByVal texto As String) As String
    If texto Is Nothing Then
      Return texto
    Else
      Return texto.ToLower()
    End If
  End Function

  ''' <summary>
  ''' D4 pads to four digits, so 12 gives "0012" and -5 gives "-0005"; the result is typed Object.
  ''' </summary>
  Public Shared Function fmtUG(ug As Short)
    Return ug.ToString("D4")
  End Function

End Class
