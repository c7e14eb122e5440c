' Implements band-table lookups for a formula: each routine reads a band count and, for each band
' Y, an interval, a percentage, a value and an operator from the encoded string
' glcForm_Substituido. It then picks the first band whose interval is at least the previous step
' value glcForm_ValorEtapaAnt. The result is written into glcForm_ValorEtapa, which comes from
' module-level state shared with glcValorAux1 and glcValorPiso. Those globals must be filled
' before any of these routines is called.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBLibrary


Partial Public Module modCALCULO

    ''' <summary>
    ''' Returns a percentage of a base for the matching band. The base is glcValorAux1 when
    ''' positive, otherwise the previous step value, and a zero percentage yields the floor value
    ''' glcValorPiso instead.
    ''' </summary>
    Public Sub FormulaFaixaComparaPercentual()
        Dim glcAux As Short = 0
        ' Band count is the text between "@Q" and the next "@?". For example, "@Q3@?..." finds
        ' "@Q" at 1, starts at 3, finds "@?" at 4 and takes 4-3=1 character, "3". A non-numeric
        ' slice makes CDbl throw.
        glcValorAux = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2)))
        'Conta quantas parcelas para tomar como base o loop
        For Y = 1 To CShort(glcValorAux)
            ' Each field starts after its marker "@", Y and a letter, hence the offset 2 plus the
            ' digit count of Y, so band 12 skips four characters. It ends before the next marker
            ' of the same band, so fields must appear in the order I, %, V, O.
            glcValorIntervalo = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "%") - (InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)))))
            glcPercentual = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "V") - (InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)))))
            glcValor = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "O") - (InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)))))
            ' The operator runs up to the next "@" after the "@YO" marker, so it may be more than
            ' one character.
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y))))
            'Está entre uma das faixas a serem tratadas
            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then
                ' Flags the match so the loop stops after the first qualifying band; bands listed
                ' in ascending interval order therefore select the lowest bracket covering the
                ' value. If no band qualifies, glcForm_ValorEtapa keeps whatever it held before.
                glcAux = -1
                If glcPercentual = 0 Then
                    glcForm_ValorEtapa = glcValorPiso
                Else
                    'calcula valor - efetua percentual sobre valor da rubrica de comparação e acresce no valor
                    '(Se não houver valor de complemento era referenciado o valor anterior)
                    glcForm_ValorComplemento = glcPercentual
                    If glcValorAux1 > 0 Then
                        glcForm_ValorEtapa = glcValorAux1 * glcPercentual / 100
                    Else
                        glcForm_ValorEtapa = glcForm_ValorEtapaAnt * glcPercentual / 100
                    End If
                End If
                ' Rounding to 2 decimals applies to both the floor and the percentage result.
                glcForm_ValorEtapa = modComum.TruncaDecimal(glcForm_ValorEtapa, 2)
            End If
            If glcAux = -1 Then
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Works like the percentage band lookup, but then adds or subtracts the band's fixed value.
    ''' When the band's percentage is zero, it returns that fixed value alone.
    ''' </summary>
    Public Sub FormulaFaixaComparaValor()
        Dim glcAux As Short = 0
        'conta quantas parcelas para tomar como base o loop
        glcValorAux = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2)))
        For Y = 1 To CShort(glcValorAux)
            glcValorIntervalo = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "%") - (InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)))))
            glcPercentual = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "V") - (InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)))))
            glcValor = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "O") - (InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)))))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y))))
            'Está entre uma das faixas a serem tratadas
            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then
                glcAux = -1
                If glcPercentual <> 0 Then
                    If glcValorAux1 > 0 Then
                        ' Format6 with "0.00" yields text with two decimals, which Option Strict
                        ' Off converts back into the numeric result. With base 1234.567 and 10%,
                        ' the result is "123.46".
                        glcForm_ValorEtapa = VB6Methods.Format6(glcValorAux1 * glcPercentual / 100, "0.00", 0, 0)
                    Else
                        glcForm_ValorEtapa = VB6Methods.Format6(glcForm_ValorEtapaAnt * glcPercentual / 100, "0.00", 0, 0)
                    End If
                    If glcValor <> 0 Then
                        ' Only "+" adds; any other operator text subtracts the value.
                        If glcOperador = "+" Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValor
                        Else
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValor
                        End If
                    End If
                Else
                    ' With a zero percentage the band's fixed value is returned as is, whatever
                    ' its operator.
                    glcForm_ValorEtapa = glcValor
                End If
                ' Reformats after the addition or subtraction so the final result again has two
                ' decimals.
                glcForm_ValorEtapa = VB6Methods.Format6(glcForm_ValorEtapa, "0.00", 0, 0)
            End If
            If glcAux = -1 Then
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns one field of the matching band chosen by PTipo, with type 4 adding a fallback after
    ''' the loop.
    ''' </summary>
    Public Sub FormulaFaixaRetorno(ByVal PTipo As String)
        'pTipo - CP119 
        '1=Retornar o valor de intervalo definindo a faixa aplicável.
        '2=Retornar o percentual aplicável.
        '3=Retornar o valor aplicável. 
        '4=Retornar o maior valor entre os resultantes da aplicação do percentual e do próprio valor.
        Dim glcAux As Short = 0
        'conta quantas parcelas para tomar como base o loop
        glcValorAux = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2)))
        For Y = 1 To CShort(glcValorAux)
            glcValorIntervalo = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "%") - (InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(CStr(Y)))))
            glcPercentual = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "V") - (InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(CStr(Y)))))
            glcValor = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "O") - (InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(CStr(Y)))))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y)), InStr(InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y)), glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(CStr(Y))))
            'Está entre uma das faixas a serem tratadas
            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then
                ' Type 4 takes the band value here exactly like type 3; its difference lies only
                ' in the fallback after the loop.
                Select Case PTipo
                    Case "1"    'Valor de intervalo
                        glcForm_ValorEtapa = glcValorIntervalo
                    Case "2"    'Percentual aplicável
                        glcForm_ValorEtapa = glcPercentual
                    Case "3"    'Valor aplicável
                        glcForm_ValorEtapa = glcValor
                    Case "4"    'retorna o maior valor entre os resultantes da aplicação do percentual e do próprio valor
                        glcForm_ValorEtapa = glcValor
                    Case Else
                        ' An unknown PTipo still counts as a match and stops the loop with a
                        ' result of 0.
                        glcForm_ValorEtapa = 0
                End Select
                glcAux = -1
            End If
            If glcAux = -1 Then
                Exit For
            End If
        Next

        ' This check runs even when no band matched, in which case it tests the value
        ' glcForm_ValorEtapa held before the call.
        If PTipo = "4" Then
            ' A zero or negative band value is replaced by glcValorAux1 when positive, otherwise
            ' by the previous step value. For example, value 0 with glcValorAux1 = 500 returns
            ' 500.
            If glcForm_ValorEtapa <= 0 Then
                If glcValorAux1 > 0 Then
                    glcForm_ValorEtapa = glcValorAux1
                Else
                    glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                End If
            End If
        End If
    End Sub
End Module
