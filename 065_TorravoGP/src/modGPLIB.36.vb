' Shared helpers: database lookups and SQL rewriting around the Funcionario table, modulo-11
' check-digit validation for an 11-digit and a 14-digit number, phone-mask stripping, and
' validation of a date input control. The database helpers go through supCreateRecordset, the
' company connection globals, glbSnapShot and glbSQL, so those must be set up before the helpers
' are called. One helper rewrites a query from Funcionario to a given table. Another drops a given
' table but refuses any name containing FUNCIONARIO. Validators return vbRetOK or vbRetErro rather
' than Boolean, and ValidaCGC also writes the formatted number back through its ByRef argument on
' success.
#Region "Option"
Option Strict Off
Option Explicit On

#End Region

Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.modVBAccess
Imports VBLibrary.modVBGlobal
Imports VBLibrary.modVBSQL
Imports VBLibrary.modVBCrystalReports

Partial Public Module modGPLIB


#Region "Public Functions"

#Region "Recursos Humanos"

    ''' <summary>
    ''' Returns the cdLocalCCheque of the row matching matricula and contract, or Nothing when the
    ''' query fails or no row has a positive value. Val turns non-numeric input into 0, so bad input
    ''' gives a no-match query rather than a syntax error.
    ''' </summary>
    Public Function FunRetornaContraCheque(ByVal pcdMatricula As String, ByVal pSqContrato As String) As Object
        FunRetornaContraCheque = Nothing

        If supCreateRecordset("Select cdLocalCCheque " & _
                              " from Funcionario" & _
                              " where Funcionario.cdMatricula = " & Val(pcdMatricula) & _
                              " and Funcionario.sqContrato = " & Val(pSqContrato) & _
                              " and Funcionario.cdLocalCCheque > 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) = vbRetOK Then
            ' The result is read from the shared glbSnapShot that supCreateRecordset just filled,
            ' so it must be read before any other query replaces it.
            If glbSnapShot.RecordCount > 0 Then
                FunRetornaContraCheque = glbSnapShot!cdLocalCCheque.Value
            End If
        End If

    End Function

    ''' <summary>
    ''' Acts only when glbSQL is non-empty, and then overwrites glbSQL with the DROP statement, so
    ''' the caller's previous glbSQL text is lost.
    ''' </summary>
    Public Sub subTabWorkFuncionarioDelecao(ByVal PTabela As String)
        If glbSQL <> "" Then
            ' Case-insensitive guard: no name containing FUNCIONARIO is ever dropped, including
            ' the base table itself.
            If InStr(UCase(PTabela), "FUNCIONARIO") <= 0 Then
                glbSQL = "DROP TABLE " & PTabela
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ExecuteSQL, glbPlataforma) <> vbRetOK Then
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewrites PSql so that references to FUNCIONARIO point to PTabela, in three passes over the
    ''' trimmed, uppercased text. 'FUNCIONARIO.' becomes ' PTabela.', 'FUNCIONARIO ' becomes '
    ''' PTabela ', and 'FUNCIONARIO, ' becomes ' PTabela,'. The result is uppercase everywhere
    ''' except PTabela itself, string literals inside PSql included.
    ''' </summary>
    Public Function subTabWorkFuncionarioSubstituicao(ByVal PTabela As String, ByVal PSql As String) As String

        Dim lstrSqlTemp As String
        Dim lstrLetraFunc As String
        Dim lintCont As Short


        ' Example: with PTabela WK, "select funcionario.cdmatricula from funcionario where x"
        ' becomes "SELECT  WK.CDMATRICULA FROM  WK WHERE X" after passes one and two. The doubled
        ' spaces do not change the SQL.
        lstrSqlTemp = Trim(UCase(PSql))
        lstrLetraFunc = ""
        While VB6Methods.Len6(lstrSqlTemp) > 0
            ' lintCont is the 1-based start of the match. Each branch moves the text up to the
            ' match into the output and drops it from the input, and the remaining tail is copied
            ' once no match is left.
            lintCont = InStr(lstrSqlTemp, "FUNCIONARIO.")
            If lintCont = 0 Then
                lstrLetraFunc = lstrLetraFunc & lstrSqlTemp
                Exit While
            End If

            ' A match directly preceded by O or M, or by the prefixes AV_, MG_, _PGTO_IND_,
            ' PAGAMENTO_INDEVIDO_ or INDICADORFUNCIONAL, belongs to a longer table name and is
            ' copied through unchanged.
            If UCase(Mid(lstrSqlTemp, lintCont - 1, 1)) = "O" Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 12)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            ElseIf UCase(Mid(lstrSqlTemp, lintCont - 1, 1)) = "M" Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 12)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            ElseIf UCase(Mid(lstrSqlTemp, lintCont - 3, 3)) = UCase("AV_") Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            ElseIf UCase(Mid(lstrSqlTemp, lintCont - 3, 3)) = UCase("MG_") Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            ElseIf lintCont > 19 Then
                If UCase(Mid(lstrSqlTemp, lintCont - 10, 10)) = UCase("_PGTO_IND_") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                ElseIf UCase(Mid(lstrSqlTemp, lintCont - 19, 19)) = UCase("PAGAMENTO_INDEVIDO_") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                ElseIf UCase(Mid(lstrSqlTemp, lintCont - 18, 18)) = UCase("IndicadorFuncional") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                Else
                    ' Plain reference: keep the text before it, insert a space, PTabela and the
                    ' dot, then resume after the 12-character 'FUNCIONARIO.'.
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont - 1)
                    lstrLetraFunc = lstrLetraFunc & " " & PTabela & "."
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                End If
            Else
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont - 1)
                lstrLetraFunc = lstrLetraFunc & " " & PTabela & "."
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            End If
        End While

        ' Second pass handles the table name followed by a space, as after FROM or JOIN.
        lstrSqlTemp = Trim(lstrLetraFunc)
        lstrLetraFunc = ""
        While VB6Methods.Len6(lstrSqlTemp) > 0
            lintCont = InStr(lstrSqlTemp, "FUNCIONARIO ")
            If lintCont = 0 Then
                lstrLetraFunc = lstrLetraFunc & lstrSqlTemp
                Exit While
            End If

            If Mid(lstrSqlTemp, lintCont - 1, 1) = "O" Or Mid(lstrSqlTemp, lintCont - 1, 1) = "M" Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 11)
            ElseIf UCase(Mid(lstrSqlTemp, lintCont - 3, 3)) = UCase("AV_") Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 11)
            ElseIf UCase(Mid(lstrSqlTemp, lintCont - 3, 3)) = UCase("MG_") Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            ElseIf lintCont > 19 Then
                If UCase(Mid(lstrSqlTemp, lintCont - 10, 10)) = UCase("_PGTO_IND_") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                ElseIf UCase(Mid(lstrSqlTemp, lintCont - 19, 19)) = UCase("PAGAMENTO_INDEVIDO_") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                ElseIf UCase(Mid(lstrSqlTemp, lintCont - 18, 18)) = UCase("IndicadorFuncional") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                Else
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont - 1)
                    lstrLetraFunc = lstrLetraFunc & " " & PTabela & " "
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                End If
            Else
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont - 1)
                lstrLetraFunc = lstrLetraFunc & " " & PTabela & " "
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            End If
        End While

        ' Third pass handles the name followed by comma and space in a table list. The comma goes
        ' into the replacement, while input resumes at lintCont+12, which keeps the 13th character
        ' (the space) in the remaining text.
        lstrSqlTemp = Trim(lstrLetraFunc)
        lstrLetraFunc = ""
        While VB6Methods.Len6(lstrSqlTemp) > 0
            lintCont = InStr(lstrSqlTemp, "FUNCIONARIO, ")
            If lintCont = 0 Then
                lstrLetraFunc = lstrLetraFunc & lstrSqlTemp
                Exit While
            End If

            If Mid(lstrSqlTemp, lintCont - 1, 1) = "O" Or Mid(lstrSqlTemp, lintCont - 1, 1) = "M" Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 12)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            ElseIf UCase(Mid(lstrSqlTemp, lintCont - 3, 3)) = UCase("AV_") Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 12)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            ElseIf UCase(Mid(lstrSqlTemp, lintCont - 3, 3)) = UCase("MG_") Then
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            ElseIf lintCont > 19 Then
                If UCase(Mid(lstrSqlTemp, lintCont - 10, 10)) = UCase("_PGTO_IND_") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                ElseIf UCase(Mid(lstrSqlTemp, lintCont - 19, 19)) = UCase("PAGAMENTO_INDEVIDO_") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                ElseIf UCase(Mid(lstrSqlTemp, lintCont - 18, 18)) = UCase("IndicadorFuncional") Then
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont + 11)
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                Else
                    lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont - 1)
                    lstrLetraFunc = lstrLetraFunc & " " & PTabela & ","
                    lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
                End If
            Else
                lstrLetraFunc = lstrLetraFunc & Mid(lstrSqlTemp, 1, lintCont - 1)
                lstrLetraFunc = lstrLetraFunc & " " & PTabela & ","
                lstrSqlTemp = Mid(lstrSqlTemp, lintCont + 12)
            End If
        End While

        ' Inserted names carry a leading space, so this rejoins a schema prefix: 'DBO. WK' becomes
        ' 'DBO.WK'. It matches only uppercase DBO, which the earlier uppercasing guarantees.
        Return lstrLetraFunc.Replace(String.Format("DBO. {0}", PTabela), String.Format("DBO.{0}", PTabela))
    End Function

#End Region

    ''' <summary>
    ''' Validates an 11-digit number by a modulo-11 check digit. The input goes through Format6 with
    ''' an 11-zero mask first, and the all-ones value is rejected outright.
    ''' </summary>
    Public Function supValidaPis(ByVal parPIS As String) As Short

        Dim intAux As Short
        Dim intAux2 As Short
        Dim IntDigito As Short
        Dim lngAux As Decimal
        Dim lngAux2 As Decimal
        Dim lngAux3 As Decimal
        Dim sCpf As String

        sCpf = parPIS
        supValidaPis = vbRetErro

        sCpf = Trim(sCpf)
        sCpf = VB6Methods.Format6(sCpf, "00000000000", 0, 0)

        If sCpf = "11111111111" Then Exit Function

        ' Digits 1 to 10 are weighted 3,2,9,8,7,6,5,4,3,2. Example: for 12345678919 the sum is
        ' 233, the remainder is 2, and the check digit is 11-2=9, which matches digit 11.
        lngAux = Mid(sCpf, 1, 1) * 3 + Mid(sCpf, 2, 1) * 2

        IntDigito = 9
        For intAux = 3 To 10
            lngAux = lngAux + (Mid(sCpf, intAux, 1) * IntDigito)
            IntDigito = IntDigito - 1
        Next intAux

        ' Fix and subtraction give the remainder of the sum by 11. A remainder of 0 or 1 maps to
        ' check digit 0, and any other remainder to 11 minus it.
        lngAux2 = Fix(lngAux / 11)
        lngAux3 = lngAux - (lngAux2 * 11)

        If lngAux3 = 0 Or lngAux3 = 1 Then
            intAux2 = 0
        Else
            intAux2 = 11 - lngAux3
        End If

        If intAux2 = 10 Then Exit Function

        If intAux2 <> CShort(Mid(sCpf, 11, 1)) Then Exit Function

        supValidaPis = vbRetOK

    End Function

    ''' <summary>
    ''' Removes every '(', ')' and '-' and keeps spaces and all other characters, so '(12)
    ''' 3456-7890' becomes '12 34567890'. With no declared return type the function returns Object.
    ''' </summary>
    Public Function TiraMascaraFone(ByVal PTelefone As String)

        Dim iX As Short
        Dim SqlTemp As String

        SqlTemp = ""

        For iX = 1 To VB6Methods.Len6(PTelefone)
            If Mid(PTelefone, iX, 1) <> "(" And Mid(PTelefone, iX, 1) <> "-" And Mid(PTelefone, iX, 1) <> ")" Then
                SqlTemp = SqlTemp & Mid(PTelefone, iX, 1)
            End If
        Next iX

        TiraMascaraFone = SqlTemp

    End Function

    ''' <summary>
    ''' Checks both modulo-11 check digits of a 14-digit number against the weight string
    ''' 6543298765432. Read from position 2, it weights digits 1 to 12 by 5,4,3,2,9,8,7,6,5,4,3,2.
    ''' Read from position 1, it weights digits 1 to 13 by 6,5,4,3,2,9,8,7,6,5,4,3,2, so the first
    ''' check digit takes part in the second.
    ''' </summary>
    Public Function ValidaCGC(ByRef parCGC As Object) As Short
        Dim gintIndex As Short
        Dim gintMult As Short
        Dim gintNumero As Short
        Dim glngSoma As Decimal
        Dim gdblQuociente As Decimal
        Dim intCnpj As String
        Dim glngresto As Decimal
        intCnpj = VB6Methods.Format6(parCGC, "00000000000000", 0, 0)
        glngSoma = 0
        ValidaCGC = vbRetErro
        gintIndex = 1
        gintMult = 2
        Do While gintIndex <= 12
            glngSoma = glngSoma + (CDec(Mid("6543298765432", gintMult, 1)) * CDec(Mid(intCnpj, gintIndex, 1)))
            gintIndex = gintIndex + 1
            gintMult = gintMult + 1
        Loop
        ' Remainder 0 or 1 gives digit 0, otherwise 11 minus the remainder; a sum of 102 leaves 3,
        ' so digit 13 must be 8.
        gdblQuociente = Fix(glngSoma / 11)
        glngresto = glngSoma - (gdblQuociente * 11)
        If glngresto = 0 Or glngresto = 1 Then
            gintNumero = 0
        Else
            gintNumero = 11 - glngresto
        End If

        ' On a mismatch the function exits with vbRetErro and leaves parCGC as it was passed in.
        If gintNumero <> CShort(Mid(intCnpj, 13, 1)) Then Exit Function

        gintIndex = 1
        glngSoma = 0
        gintMult = 1

        ' Same sum over 13 digits, now including the first check digit and starting at weight 6.
        Do While gintIndex <= 13
            glngSoma = glngSoma + (CDec(Mid("6543298765432", gintMult, 1)) * CDec(Mid(intCnpj, gintIndex, 1)))
            gintIndex = gintIndex + 1
            gintMult = gintMult + 1
        Loop

        gdblQuociente = Fix(glngSoma / 11)
        glngresto = glngSoma - (gdblQuociente * 11)
        If glngresto = 0 Or glngresto = 1 Then
            gintNumero = 0
        Else
            gintNumero = 11 - glngresto
        End If

        If gintNumero <> CShort(Mid(intCnpj, 14, 1)) Then Exit Function

        ValidaCGC = vbRetOK

        ' Left-pads with zeros to 14 characters, then writes the value back through the ByRef
        ' parameter, replacing the caller's input.
        Do While VB6Methods.Len6(intCnpj) <> 14
            intCnpj = "0" & intCnpj
        Loop

        parCGC = intCnpj

    End Function

    ''' <summary>
    ''' parData is late-bound and must expose Mask and Text. A MM/YYYY mask is checked as the first
    ''' day of that month and must be a valid date with year 1753 to 7999. On failure a message is
    ''' shown, supVoltaCampo is called on the control, and vbRetErro is returned. Other masks with
    ''' non-empty text go to supValidaData, and empty text counts as valid.
    ''' </summary>
    Public Function ValidaData(ByVal parData As Object) As Short
        Dim varDia As Object
        ValidaData = vbRetOK
        If parData.Mask = "MM/YYYY" Then
            If Not VB6Methods.IsDate6("01/" & Format(parData.Text, "00/0000")) Then
                Call supSMsgBox("Data inválida.", MsgBoxStyle.Exclamation, "Inconsistência")
                Call supVoltaCampo(parData)
                ValidaData = vbRetErro
            ElseIf CDate("01/" & Format(parData.Text, "00/0000")).Year < 1753 _
                Or CDate("01/" & Format(parData.Text, "00/0000")).Year > 7999 Then
                Call supSMsgBox("Data inválida.", MsgBoxStyle.Exclamation, "Inconsistência")
                Call supVoltaCampo(parData)
                ValidaData = vbRetErro
            End If
        ElseIf parData.Text <> vbNullString Then
            varDia = Nothing
            ' varDia is reset to Nothing before the call, and only the Boolean result of
            ' supValidaData decides the return value.
            If Not supValidaData(parData, varDia) Then
                ValidaData = vbRetErro
            End If
        End If

    End Function

#End Region



End Module
