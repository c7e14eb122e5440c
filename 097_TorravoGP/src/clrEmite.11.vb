' Prints section 14 (Profissiografia) of the report: a title, a column header, then for each
' period in locMatrizPeriodo the job-title attributions read from CargoAtribuicoes, cut into
' 110-character rows of a 132-character-wide table. Each row goes through AdicionaNaMatrizEmissao
' and then supImprimeLinha, with the shared fields locLinha and locsalto2 set before both calls.
' locContlin advances only for rows sent with an empty locsalto2, and glbSaltouPagina is checked
' before rows so SaltaPagina can run. TiraEnterPPP flattens each attribution text so the
' fixed-width slicing lines up.
Option Strict Off
Option Explicit On
Imports System.Math
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrEmite
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Each locMatrizPeriodo entry from index 1 gives campo1 start date, campo2 next date, campo3
    ''' cargo code and campo4 function code, and entries with an empty campo1 print nothing. A
    ''' failed supCreateRecordset leaves the sub at once, before the closing rule is printed; other
    ''' exceptions go to supTrataErro.
    ''' </summary>
    Private Sub ImprimeQuadro14_Profissiografia()
        Dim locAtribuicao As String
        Try
            ' ReDim without Preserve clears both arrays, and only indexes 1 to 4 are used.
            ReDim locCabecalho(0)
            ReDim locCabecalho(4)
            ReDim locsalto(0)
            ReDim locsalto(4)

            locCabecalho(1) = "| 14 | PROFISSIOGRAFIA                                                                                                             |"
            locCabecalho(2) = "|" & String6(130, "_") & "|"

            locsalto(1) = "<CR>"
            locsalto(2) = ""
            locLinha = locCabecalho(1)
            locsalto2 = locsalto(1)
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locLinha = locCabecalho(2)
            locsalto2 = locsalto(2)
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            ' The title sent with "<CR>" and the rule sent with "" are counted as a single line.
            locContlin = locContlin + 1

            locCabecalho(3) = "| 14.1- Período | 14.2- Descrição das Atividades                                                                                   |"
            locCabecalho(4) = "|_______________|__________________________________________________________________________________________________________________|"

            locsalto(3) = "<CR>"
            locsalto(4) = ""

            ' When glbSaltouPagina is set, SaltaPagina runs before the column header row is sent.
            If glbSaltouPagina Then
                Call SaltaPagina()
            End If

            locLinha = locCabecalho(3)
            locsalto2 = locsalto(3)
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)


            If glbSaltouPagina Then
                Call SaltaPagina()
            End If

            locLinha = locCabecalho(4)
            locsalto2 = locsalto(4)
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin = locContlin + 1

            ' Per-section state is reset here. locDados becomes non-empty once any attribution row
            ' is printed, and that is what triggers the separator rule before the next period.
            LocdtIncicial = ""
            locDtProxima = ""
            locDados = ""

            '====Qdo não existem períodos cadastrados, não faz nada a partir daqui
            If UBound6(locMatrizPeriodo, 1) > 0 Then
                ' Index 0 of locMatrizPeriodo is never read, and periods are printed in array
                ' order.
                For locContador = 1 To UBound6(locMatrizPeriodo, 1)
                    If locMatrizPeriodo(locContador).campo1 = "" Then

                    Else
                        ' A separator rule goes between periods only when the previous period
                        ' printed something.
                        If locDados <> "" Then
                            locLinha = "|_______________|__________________________________________________________________________________________________________________|"
                            locsalto2 = ""
                            Call AdicionaNaMatrizEmissao()
                            supImprimeLinha(locLinha, locsalto2)
                            locContlin = locContlin + 1
                        End If
                        locDados = ""

                        LocdtIncicial = locMatrizPeriodo(locContador).campo1
                        locDtProxima = locMatrizPeriodo(locContador).campo2
                        locCdCargo = locMatrizPeriodo(locContador).campo3
                        LocCdFuncaoCargo = locMatrizPeriodo(locContador).campo4

                        locParte = ""
                        locInJaImprimiuFuncao = False

                        ' The first query reads the cargo's own attributions, stored with cdFuncao
                        ' equal to a single space. The cargo code goes in unquoted, and the
                        ' function code goes in quoted, with supDuplicaAspas doubling its quotes.
                        If Not supCreateRecordset($"SELECT * 
                            FROM CargoAtribuicoes 
                            WHERE cdcargo = {locCdCargo}
                                AND cdFuncao = ""{supDuplicaAspas(Space(1))}""
                            ORDER BY sqAtribuicao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supKeySet, glbPlataforma, snpwk2) Then Exit Sub

                        ' The function's attributions are read here only when the cargo has no
                        ' general ones and the period has a function code. locInJaImprimiuFuncao
                        ' then keeps the later block from reading them a second time.
                        If snpwk2.EOF AndAlso Trim(LocCdFuncaoCargo) <> "" Then
                            If Not supCreateRecordset($"SELECT * 
                                    FROM CargoAtribuicoes 
                                    WHERE cdcargo = {locCdCargo}
                                        AND cdFuncao = ""{supDuplicaAspas(LocCdFuncaoCargo)}""
                                    ORDER BY sqAtribuicao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supKeySet, glbPlataforma, snpwk2) Then Exit Sub

                            locInJaImprimiuFuncao = True
                        End If

                        ' locContador2 stays 0 when the recordset is empty, and the check after
                        ' the loop relies on that.
                        locContador2 = 0
                        Try
                            Do While Not snpwk2.EOF
                                locAtribuicao = TiraEnterPPP(snpwk2("dsAtribuicao").Value)
                                ' Each text is sliced into 110-character pieces. A 250-character
                                ' text gives pieces at 1, 111 and 221, and the last piece is 30
                                ' characters long, padded with 80 spaces, so every row is 132
                                ' wide.
                                For locContador2 = 1 To Len6(locAtribuicao) Step 110
                                    If glbSaltouPagina Then Call SaltaPagina()

                                    ' The first piece of a period carries the start date and the
                                    ' "a" separator. LocdtIncicial is then cleared so later pieces
                                    ' do not repeat it.
                                    If LocdtIncicial <> "" Then
                                        '10002-Profissiografia impressão padrão 1
                                        '| __/___/____ a |                                                                                                                 |
                                        '| 28/02/2020    |                                                                                                                 |

                                        locLinha = "| " & Format6(LocdtIncicial, "dd/mm/yyyy", 0, 0) &
                                            "  a | - " & Mid(locAtribuicao, locContador2, 110) &
                                            String6(110 - Len6(Mid(locAtribuicao, locContador2, 110)), " ") & " |"
                                        locsalto2 = ""
                                        LocdtIncicial = ""
                                    Else

                                        ' A row sent with "<CR>" is always followed by an empty
                                        ' row sent with "" before the next row, and only that
                                        ' empty row advances locContlin.
                                        If locsalto2 = "<CR>" Then
                                            locsalto2 = ""
                                            Call AdicionaNaMatrizEmissao()
                                            supImprimeLinha("", locsalto2)
                                            locContlin = locContlin + 1
                                        End If

                                        locsalto2 = "<CR>"

                                        ' The second row of a period shows locDtProxima, which is
                                        ' then cleared, and later rows leave the period column
                                        ' blank.
                                        If locDtProxima <> "" Then
                                            locLinha = "| " & Format6(locDtProxima, "dd/mm/yyyy", 0, 0) &
                                            "    |   " & Mid(locAtribuicao, locContador2, 110) &
                                            String6(110 - Len6(Mid(locAtribuicao, locContador2, 110)), " ") & " |"
                                            locDtProxima = ""
                                        Else
                                            locLinha = "|               |   " & Mid(locAtribuicao, locContador2, 110) &
                                            String6(110 - Len6(Mid(locAtribuicao, locContador2, 110)), " ") & " |"
                                        End If
                                    End If

                                    Call AdicionaNaMatrizEmissao()
                                    supImprimeLinha(locLinha, locsalto2)

                                    If locsalto2 = "" Then
                                        locContlin = locContlin + 1
                                    End If
                                    locDados = "imprimiu"
                                Next

                                snpwk2.MoveNext()
                            Loop
                        Finally
                            snpwk2.Close()
                        End Try

                        ' After the For loop, locContador2 holds the first step past the text
                        ' length: a last text of 80 characters leaves 111, and one of 150 leaves
                        ' 221. So when rows were read and the last attribution fitted in one
                        ' piece, an end-date row with an empty description is printed if
                        ' locDtProxima was not used yet.
                        If locContador2 < 112 AndAlso locContador2 > 0 Then

                            If locsalto2 = "<CR>" Then
                                locsalto2 = ""
                                Call AdicionaNaMatrizEmissao()
                                supImprimeLinha("", locsalto2)
                                locContlin = locContlin + 1
                            End If

                            If locDtProxima <> "" Then
                                locLinha = "| " & Format6(locDtProxima, "dd/mm/yyyy", 0, 0) &
                                        "    |   " & Space(110) & " |"
                                locDtProxima = ""
                                locsalto2 = "<CR>"
                                Call AdicionaNaMatrizEmissao()
                                supImprimeLinha(locLinha, locsalto2)
                            End If
                        End If

                        ' When the general attributions were printed, the function's own
                        ' attributions follow in the same period, all in the continuation layout
                        ' with a blank period column.
                        If Not locInJaImprimiuFuncao AndAlso Trim(LocCdFuncaoCargo) <> "" Then
                            locParte = ""
                            locContador2 = 0

                            If Not supCreateRecordset($"SELECT * 
                                    FROM CargoAtribuicoes 
                                    WHERE cdcargo = {locCdCargo}
                                        AND cdFuncao = ""{supDuplicaAspas(LocCdFuncaoCargo)}""
                                    ORDER BY sqAtribuicao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supKeySet, glbPlataforma, snpwk2) Then Exit Sub

                            locContador2 = 0
                            locDados = ""
                            Try
                                Do While Not snpwk2.EOF
                                    locAtribuicao = TiraEnterPPP(snpwk2("dsAtribuicao").Value)
                                    For locContador2 = 1 To Len6(locAtribuicao) Step 110
                                        If glbSaltouPagina Then Call SaltaPagina()

                                        If locsalto2 = "<CR>" Then
                                            locsalto2 = ""
                                            Call AdicionaNaMatrizEmissao()
                                            supImprimeLinha("", locsalto2)
                                            locContlin = locContlin + 1
                                        End If

                                        locsalto2 = "<CR>"
                                        locLinha = "|               |   " & Mid(locAtribuicao, locContador2, 110) &
                                        String6(110 - Len6(Mid(locAtribuicao, locContador2, 110)), " ") & " |"

                                        Call AdicionaNaMatrizEmissao()
                                        supImprimeLinha(locLinha, locsalto2)

                                        locDados = "imprimiu"
                                    Next
                                    snpwk2.MoveNext()
                                Loop
                            Finally
                                snpwk2.Close()
                            End Try

                            ' Here locContador2 is 0 when no function rows were read, so this row
                            ' is printed then as well. It formats locDtProxima whether or not that
                            ' date was already printed and cleared.
                            If locContador2 < 112 Then

                                If locsalto2 = "<CR>" Then
                                    locsalto2 = ""
                                    Call AdicionaNaMatrizEmissao()
                                    supImprimeLinha("", locsalto2)
                                    locContlin = locContlin + 1
                                End If

                                locLinha = "| " & Format6(locDtProxima, "dd/mm/yyyy", 0, 0) &
                                "    |   " & Space(110) & " |"
                                locsalto2 = "<CR>"
                                Call AdicionaNaMatrizEmissao()
                                supImprimeLinha(locLinha, locsalto2)
                                locDados = "imprimiu"
                            End If
                        End If
                    End If
                Next
            End If


            ' The section closes with a full-width rule and a blank line, and each of them is
            ' counted in locContlin.
            If glbSaltouPagina Then
                Call SaltaPagina()
            End If

            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""

            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin = locContlin + 1
            locLinha = ""
            locsalto2 = ""

            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin = locContlin + 1

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns parString with each carriage return, line feed, backspace and tab replaced by one
    ''' space, so the length does not change; for example "ab" &amp; vbCrLf &amp; "c" becomes "ab
    ''' c". locTam and locLetra are Short, so the lengths handled go up to 32767.
    ''' </summary>
    Private Function TiraEnterPPP(parString As String) As String
        Dim locTam As Short
        Dim locLetra As Short
        Dim locTemp As String

        locTemp = ""

        locTam = Len6(parString)

        For locLetra = 1 To locTam
            If Mid(parString, locLetra, 1) = vbCr Or Mid(parString, locLetra, 1) = vbLf Or Mid(parString, locLetra, 1) = vbBack Or Mid(parString, locLetra, 1) = vbTab Then
                locTemp = locTemp & Space(1)
            Else
                locTemp = locTemp + Mid(parString, locLetra, 1)
            End If
        Next

        TiraEnterPPP = locTemp
    End Function

End Class
