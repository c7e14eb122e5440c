' Turns objects that describe an output file into validated, formatted text fields.
' ValidaCriticasArquivo walks an object graph by reflection. It runs each public validation method
' whose date window covers the reference date, then descends into child objects and lists.
' ObtemValorDoCampo converts one property value to text according to the type of its attribute,
' with RemoveCaracteresEspeciais and GetFormatoOfValor as helpers. The date format and decimal
' separator come from the shared Definicoes object, a clsPC_Definicoes subclass picked at run
' time.
Imports System.Reflection
Imports System.Globalization
Imports [AS].Comum

Public Class clsPC_ArquivoService

    ''' <summary>
    ''' Created on first access through Definicoes and then shared by every call for the life of the
    ''' process.
    ''' </summary>
    Private Shared WithEvents _definicaoes As clsPC_Definicoes

    Public Shared ReadOnly Property Definicoes() As clsPC_Definicoes
        Get
            If IsNothing(_definicaoes) Then
                _definicaoes = FactoryDefinicoes()
            End If
            Return _definicaoes
        End Get
    End Property

    Private Shared Function FactoryDefinicoes() As clsPC_Definicoes

        Dim t As Type = GetType(clsPC_Definicoes)

        ' Builds the type name from the namespace of clsPC_Definicoes plus "clsTCE", the sgUF
        ' value and "_Definicoes", and looks it up in the same assembly. For example, "MG"
        ' resolves to clsTCEMG_Definicoes below. If no class has that name, GetType returns
        ' Nothing and CreateInstance throws.
        Return CType(Activator.CreateInstance(t.Assembly.GetType(String.Format("{0}.clsTCE{1}_Definicoes", t.Namespace, glbPrefeitura.sgUF))), clsPC_Definicoes)

    End Function

    ''' <summary>
    ''' Validation runs depth first in a fixed order: the object itself, then every non-null
    ''' property marked PC_AttributeObjeto, then each element of every non-null property marked
    ''' PC_AttributeLista. All of them receive the same reference date and the same callback, so
    ''' every issue lands in one place.
    ''' </summary>
    Public Shared Sub ValidaCriticasArquivo(ByVal arquivo As clsPC_ArquivoBase, ByVal dataReferencia As DateTime, ByVal adicionaCritica As Action(Of clsPC_CriticaBase))

        ValidaCriticasArquivoEspecifico(arquivo, dataReferencia, adicionaCritica)

        For Each prop As PropertyInfo In arquivo.GetType().GetProperties.Where(Function(x) x.GetCustomAttributes(Of PC_AttributeObjeto).Count > 0).ToList
            If Not IsNothing(prop.GetValue(arquivo)) Then
                ValidaCriticasArquivo(CType(prop.GetValue(arquivo), clsPC_ArquivoBase), dataReferencia, adicionaCritica)
            End If
        Next

        For Each prop As PropertyInfo In arquivo.GetType().GetProperties.Where(Function(x) x.GetCustomAttributes(Of PC_AttributeLista).Count > 0).ToList
            If Not IsNothing(prop.GetValue(arquivo)) Then
                ' The list is read as IEnumerable(Of Object), so its elements must be reference
                ' types that can be passed on as clsPC_ArquivoBase.
                For Each v In CType(prop.GetValue(arquivo), IEnumerable(Of Object))
                    ValidaCriticasArquivo(v, dataReferencia, adicionaCritica)
                Next
            End If
        Next

    End Sub

    Private Shared Sub ValidaCriticasArquivoEspecifico(ByVal arquivo As clsPC_ArquivoBase, ByVal dataReferencia As DateTime, ByVal adicionaCritica As Action(Of clsPC_CriticaBase))

        ' The callback is stored on the object before any validation method runs, because those
        ' methods take no parameters and report only through it.
        arquivo.adicionaCritica = adicionaCritica

        Dim validacao As PC_AttributeValidacao
        ' GetMethods returns only public methods, and each is later invoked with no arguments. A
        ' marked method must therefore be public and parameterless.
        Dim metodos As List(Of MethodInfo) = arquivo.GetType().GetMethods().Where(Function(x) x.GetCustomAttributes(Of PC_AttributeValidacao).Count > 0).ToList

        For Each metodo As MethodInfo In metodos
            validacao = metodo.GetCustomAttribute(Of PC_AttributeValidacao)

            If VerificaVigenciaAtributo(validacao, dataReferencia) Then
                metodo.Invoke(arquivo, Nothing)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns True when the reference date lies inside the attribute's window. Both bounds are
    ''' inclusive, and a missing bound leaves that side open. For example, an attribute with only
    ''' dataFinal set stays active for every date up to and including that day.
    ''' </summary>
    Public Shared Function VerificaVigenciaAtributo(ByVal attr As PC_AttributeBase, ByVal dataReferencia As DateTime) As Boolean
        Return (IsNothing(attr.dataInicial) OrElse CDate(attr.dataInicial) <= dataReferencia) _
            And (IsNothing(attr.dataFinal) OrElse CDate(attr.dataFinal) >= dataReferencia)
    End Function

    ''' <summary>
    ''' Returns "" for a Nothing value, except that a Nullable(Of Decimal) property yields a single
    ''' space. Otherwise the result depends on the attribute's type. Any attribute type not listed
    ''' throws.
    ''' </summary>
    Public Shared Function ObtemValorDoCampo(ByVal pAttr As PC_AttributeBase, ByVal item As Object, ByVal prop As PropertyInfo) As String

        Dim valor = prop.GetValue(item)
        Dim retorno As String = String.Empty

        If Not IsNothing(valor) Then

            Select Case pAttr.GetType
                Case GetType(PC_AttributeTexto)
                    Dim tAttr As PC_AttributeTexto = CType(pAttr, PC_AttributeTexto)

                    ' Special characters are stripped unless the attribute asks to keep them.
                    If tAttr.FormataCampo <> clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais Then
                        retorno = RemoveCaracteresEspeciais(CStr(valor))
                    Else
                        retorno = CStr(valor)
                    End If

                    ' Truncation and padding exclude each other. With Tamanho 5, "ABCDEFG" becomes
                    ' "ABCDE". A short value is padded only when TamanhoFixo is set: "12" with
                    ' InsereZerosEsquerda becomes "00012".
                    If tAttr.Tamanho > 0 AndAlso Len(retorno) > tAttr.Tamanho Then
                        retorno = retorno.Substring(0, tAttr.Tamanho)
                    ElseIf tAttr.TamanhoFixo Then
                        If tAttr.FormataCampo = clsTceMg.enuFormataCampo.InsereZerosEsquerda Then
                            retorno = PadLeft(Trim(retorno), tAttr.Tamanho, "0")
                        ElseIf tAttr.FormataCampo = clsTceMg.enuFormataCampo.InsereEspacosDireita Then
                            retorno = PadRight(Trim(retorno), tAttr.Tamanho, Space(1))
                        End If
                    End If

                    ' An empty text field is always written as one space, never as nothing.
                    If retorno = String.Empty Then
                        retorno = Space(1)
                    End If

                Case GetType(PC_AttributeInteiro)
                    Dim tAttr As PC_AttributeInteiro = CType(pAttr, PC_AttributeInteiro)

                    ' Zero becomes a single space unless ConsideraZero is set. Integers are padded
                    ' but never truncated.
                    If Not tAttr.ConsideraZero AndAlso CLng(valor) = 0 Then
                        retorno = Space(1)
                    Else
                        retorno = CLng(valor).ToString

                        If tAttr.TamanhoFixo Then
                            If tAttr.FormataCampo = clsTceMg.enuFormataCampo.InsereZerosEsquerda Then
                                retorno = PadLeft(Trim(retorno), tAttr.Tamanho, "0")
                            ElseIf tAttr.FormataCampo = clsTceMg.enuFormataCampo.InsereEspacosDireita Then
                                retorno = PadRight(Trim(retorno), tAttr.Tamanho, Space(1))
                            End If
                        End If

                    End If

                Case GetType(PC_AttributeValor)
                    Dim tAttr As PC_AttributeValor = CType(pAttr, PC_AttributeValor)

                    Select Case valor.GetType
                        Case GetType(Decimal), GetType(Nullable(Of Decimal))
                            ' The format string from GetFormatoOfValor is applied in invariant
                            ' culture, so the separator is always "." and there is no grouping.
                            ' With CasasDecimais 2, 1234.5 becomes "1234.50", and then "1234,50"
                            ' when Definicoes asks for a comma.
                            retorno = CDec(valor).ToString(GetFormatoOfValor(tAttr), CultureInfo.InvariantCulture)
                        Case GetType(Double), GetType(Nullable(Of Double))
                            retorno = CDbl(valor).ToString(GetFormatoOfValor(tAttr), CultureInfo.InvariantCulture)
                        Case Else
                            Throw New Exception(String.Format("Tipo de dado '{0}' não suportado", valor.GetType.ToString))
                    End Select

                    'Se formato de data for definido com valores incorretos pode dar problemas no formato do txt 
                    If Definicoes.FormatoValorSubistituiPontoPorVirgula Then
                        retorno = retorno.Replace(".", ",")
                    End If


                Case GetType(PC_AttributeData)
                    ' Compares the date's current-culture string with the literal for DateTime's
                    ' default value and writes "" when they match. Any other date uses
                    ' FormatoData, for example "ddMMyyyy" or "yyyy-MM-dd".
                    If CDate(valor).ToString = "01/01/0001 00:00:00" Then
                        retorno = ""
                    Else
                        retorno = CDate(valor).ToString(Definicoes.FormatoData, CultureInfo.InvariantCulture)
                    End If

                Case Else
                    Throw New Exception(String.Format("Tipo de dado '{0}' não suportado", pAttr.GetType.ToString))
            End Select
        Else
            If prop.PropertyType Is GetType(Nullable(Of Decimal)) Then
                retorno = Space(1)
            End If
        End If

        Return retorno

    End Function

    Private Shared Function GetFormatoOfValor(ByVal attr As PC_AttributeValor) As String
        ' Yields "0" when CasasDecimais is 0 and "0.000" when it is 3. The integer part is never
        ' padded.
        Return StrDup(1, "0") & If(attr.CasasDecimais > 0, "." & StrDup(attr.CasasDecimais, "0"), "")
    End Function

    ''' <summary>
    ''' Maps each input character to exactly one output character, so the length is preserved.
    ''' Spaces, ".", digits and ASCII letters are kept. Accented letters with Asc codes 192 to 255
    ''' collapse to their base letter, and everything else becomes a space. For example, "Ação-1"
    ''' becomes "Acao 1".
    ''' </summary>
    Public Shared Function RemoveCaracteresEspeciais(ByVal pCampoString As String) As String
        Dim cInd As Integer
        Dim sAux As String
        Dim iCampoVal As Short

        sAux = ""

        Dim iNumPol As Integer

        iNumPol = VBLibrary.VB6Methods.Len6(pCampoString)
        For cInd = 1 To iNumPol
            If Len(Trim(Mid(pCampoString, cInd, 1))) = 0 Then
                sAux = sAux & Mid(pCampoString, cInd, 1)
            Else
                iCampoVal = Asc(Mid(pCampoString, cInd, 1))
                If iCampoVal = 46 _
                Or (iCampoVal >= 48 And iCampoVal <= 57) Or (iCampoVal >= 65 And iCampoVal <= 90) _
                Or (iCampoVal >= 97 And iCampoVal <= 122) Then
                    sAux = sAux & Mid(pCampoString, cInd, 1)
                ElseIf iCampoVal >= 192 And iCampoVal <= 197 Then
                    sAux = sAux & "A"
                ElseIf iCampoVal = 199 Then
                    sAux = sAux & "C"
                ElseIf iCampoVal >= 200 And iCampoVal <= 203 Then
                    sAux = sAux & "E"
                ElseIf iCampoVal >= 204 And iCampoVal <= 207 Then
                    sAux = sAux & "I"
                ElseIf iCampoVal = 208 Then
                    sAux = sAux & "D"
                ElseIf iCampoVal = 209 Then
                    sAux = sAux & "N"
                ElseIf (iCampoVal >= 210 And iCampoVal <= 214) _
                Or iCampoVal = 216 Then
                    sAux = sAux & "O"
                ElseIf iCampoVal >= 217 And iCampoVal <= 220 Then
                    sAux = sAux & "U"
                ElseIf iCampoVal = 221 Then
                    sAux = sAux & "Y"
                ElseIf iCampoVal >= 224 And iCampoVal <= 229 Then
                    sAux = sAux & "a"
                ElseIf iCampoVal = 231 Then
                    sAux = sAux & "c"
                ElseIf iCampoVal >= 232 And iCampoVal <= 235 Then
                    sAux = sAux & "e"
                ElseIf iCampoVal >= 236 And iCampoVal <= 239 Then
                    sAux = sAux & "i"
                ElseIf iCampoVal = 241 Then
                    sAux = sAux & "n"
                ElseIf iCampoVal >= 242 And iCampoVal <= 246 Then
                    sAux = sAux & "o"
                ElseIf iCampoVal >= 249 And iCampoVal <= 252 Then
                    sAux = sAux & "u"
                ElseIf iCampoVal = 253 Or iCampoVal = 255 Then
                    sAux = sAux & "y"
                Else
                    sAux = sAux & " "
                End If
            End If
        Next cInd

        RemoveCaracteresEspeciais = sAux

        Exit Function

    End Function

End Class

''' <summary>
''' Per-destination formatting rules that ObtemValorDoCampo reads through the shared Definicoes
''' property.
''' </summary>
Public MustInherit Class clsPC_Definicoes

    ''' <summary>
    ''' A custom DateTime format string, applied with the invariant culture.
    ''' </summary>
    Public MustOverride ReadOnly Property FormatoData() As String

    Public MustOverride ReadOnly Property FormatoValorSubistituiPontoPorVirgula() As Boolean

End Class

''' <summary>
''' Dates as "ddMMyyyy" and decimal amounts with a comma.
''' </summary>
Public Class clsTCEMG_Definicoes
    Inherits clsPC_Definicoes

    Public Overrides ReadOnly Property FormatoData As String
        Get
            Return "ddMMyyyy"
        End Get
    End Property

    Public Overrides ReadOnly Property FormatoValorSubistituiPontoPorVirgula As Boolean
        Get
            Return True
        End Get
    End Property
End Class

''' <summary>
''' ISO-style dates and decimal amounts that keep the point.
''' </summary>
Public Class clsFENRETEC_Definicoes
    Inherits clsPC_Definicoes

    Public Overrides ReadOnly Property FormatoData As String
        Get
            Return "yyyy-MM-dd"
        End Get
    End Property

    Public Overrides ReadOnly Property FormatoValorSubistituiPontoPorVirgula As Boolean
        Get
            Return False
        End Get
    End Property


End Class
