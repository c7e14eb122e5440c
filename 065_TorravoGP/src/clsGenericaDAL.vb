' Turns a value into SQL literal text according to its container data type, for statements built
' by concatenation. fugAjustaCampoSQL hands off to one private formatter per type. Its
' parEspecifico flag means something different for each type: quote style for dates, text mode for
' strings and zero-as-NULL for integers.
Imports SULibrary
Imports VBLibrary

Public Class clsGenericaDAL
#Region "Format SQL"
    Private Function SQLCurrency(ByVal Value As Object) As String
        ' Null becomes 0 before formatting, so a currency value never yields NULL.
        SQLCurrency = supConverteNumeroFormatoAmericano(If(IsNull(Value), 0, Value))
    End Function


    Private Function SQLDate(ByVal Value As Object, ByVal parCampoSP As Boolean) As String
        ' Null, empty and non-date values, and the bare time "00:00:00", all become NULL.
        If IsNull(Value) Or VB6VariantMethods.IsEmpty6(Value) Or Not VB6Methods.IsDate6(Value) Or Value = "00:00:00" Then
            SQLDate = "NULL"
        ElseIf parCampoSP Then
            ' The mask puts month before day, and NN means minutes; it uses single quotes when
            ' parCampoSP is True and # delimiters otherwise.
            SQLDate = "'" & VB6Methods.Format6(Value, "MM/DD/YYYY HH:NN", 0, 0) & "'"
        Else
            SQLDate = "#" & VB6Methods.Format6(Value, "MM/DD/YYYY HH:NN", 0, 0) & "#"
        End If
    End Function

    ''' <summary>
    ''' Value is ByRef: on the non-zero-null path, a Null is replaced with 0 in the caller's
    ''' variable.
    ''' </summary>
    Private Function SQLInteger(ByRef Value As Object, ByVal parZeroNull As Boolean) As String
        If parZeroNull Then
            If IsNull(Value) Then
                SQLInteger = "NULL"
            Else
                ' Val reads only the leading number, so "12abc" gives 12, and "abc" gives 0 and
                ' therefore NULL.
                If Val(Value) = 0 Then
                    SQLInteger = "NULL"
                Else
                    ' CInt rounds halves to the nearest even number, so 2.5 becomes 2; values
                    ' outside the Int32 range throw.
                    SQLInteger = CInt(Val(Value))
                End If
            End If
        Else
            If IsNull(Value) Then Value = 0
            SQLInteger = CInt(Val(Value))
        End If
    End Function

    ''' <summary>
    ''' Value is ByRef: in text mode the single quotes are removed from the caller's variable too.
    ''' </summary>
    Private Function SQLString(ByRef Value As Object, ByVal parCampoText As Boolean) As String
        Dim ValueTemp As String

        ValueTemp = Trim(Value & vbNullString)
        If Not parCampoText Then
            If ValueTemp = vbNullString Then
                ' An empty non-text value yields a double-quoted single space.
                SQLString = """ """
            Else
                SQLString = """" & supDuplicaAspas(ValueTemp) & """"
            End If
        Else
            Value = Replace(Value, "'", "")
            ValueTemp = Replace(ValueTemp, "'", "")
            If ValueTemp = vbNullString Then
                SQLString = "''"
            Else
                ' Quotes are stripped, not escaped, so O'Neil becomes 'ONeil ', with a space
                ' before the closing quote.
                SQLString = "'" & ValueTemp & " '"
            End If
        End If

    End Function

    Public Function fugAjustaCampoSQL(ByRef parCampo As Object, ByVal parTipo As enuContainerDataType, Optional ByVal parEspecifico As Boolean = False) As String
        Select Case parTipo
            Case enuContainerDataType.CDT_CURRENCY
                fugAjustaCampoSQL = SQLCurrency(parCampo)
            Case enuContainerDataType.CDT_DATE
                fugAjustaCampoSQL = SQLDate(parCampo, parEspecifico)
            Case enuContainerDataType.CDT_STRING
                fugAjustaCampoSQL = SQLString(parCampo, parEspecifico)
            Case enuContainerDataType.CDT_BOOLEAN
                ' A Boolean yields Nothing.
                fugAjustaCampoSQL = Nothing
            Case enuContainerDataType.CDT_INT32
                fugAjustaCampoSQL = SQLInteger(parCampo, parEspecifico)

            Case Else
                ' Other types are converted by concatenation without quoting; Null gives an empty
                ' string.
                fugAjustaCampoSQL = parCampo & vbNullString
        End Select

    End Function

#End Region
End Class
