' Helper functions for the form's output fields. One normalizes text to uppercase printable ASCII,
' one cuts a year to a given width, and one maps a month number to its Portuguese name. The other
' two read shared state: both use the index x into TabPosicaoCampo, which the caller must set
' first. funVerificaChaveEstrangeira also reads the current row of snpSelecao and builds its SQL
' in the shared glbSQL and glbItemSelect variables. funVerificaVerbaEspecifica scans
' snpVerbasEspec from its first row.
Imports GP.DAO
Imports GP.Comum
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.DAOParameter
Imports VBLibrary.DAOParameters
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Dominio

Partial Public Class frmGeraContracheque
    Inherits frmBase





    ''' <summary>
    ''' Builds the result one character at a time. Accented vowels, ç, ñ, º and ª become a plain
    ''' letter. Any other character outside codes 32 to 126 becomes a space, and the whole string is
    ''' uppercased at the end. For example, "Ação nº" becomes "ACAO NO".
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha) As Object
        Dim wcont As Int16, wCaracter$, wAux$

        wCaracter = ""
        wAux = ""
        On Error GoTo L_funTiraAcentuação_0

        For wcont = 1 To Len(pLinha)
            ' From here on, errors resume at the next statement, so the message at
            ' L_funTiraAcentuação_0 can only come from an error raised before the loop body runs.
            On Error Resume Next
            wCaracter = CStr(Mid(pLinha, wcont, 1))
            Select Case wCaracter
                Case "á", "à", "â", "ä", "ã"
                    wCaracter = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    wCaracter = "A"
                Case "é", "è", "ê", "ë"
                    wCaracter = "E"
                Case "É", "È", "Ê", "Ë"
                    wCaracter = "E"
                Case "í", "ì", "î", "ï"
                    wCaracter = "I"
                Case "Í", "Ì", "Î", "Ï"
                    wCaracter = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    wCaracter = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    wCaracter = "O"
                Case "ú", "ù", "û", "ü"
                    wCaracter = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    wCaracter = "U"
                Case "ý", "ÿ"
                    wCaracter = "Y"
                Case "Ý"
                    wCaracter = "Y"
                Case "ç"
                    wCaracter = "C"
                Case "Ç"
                    wCaracter = "C"
                Case "ñ"
                    wCaracter = "N"
                Case "Ñ"
                    wCaracter = "N"
                Case "º"
                    wCaracter = "O"
                Case "ª"
                    wCaracter = "A"
                ' Printable ASCII (codes 32 to 126) passes through unchanged; control and other
                ' non-ASCII characters are replaced so each input character still yields exactly
                ' one output character.
                Case Else
                    If Asc(wCaracter) > 31 And Asc(wCaracter) < 127 Then
                    Else
                        wCaracter = " "
                    End If
            End Select
            wAux = wAux & wCaracter
        Next wcont

        funTiraAcentuacao = UCase(wAux)

        ' Skips the error message on the normal path.
        GoTo L_funTiraAcentuação_1

L_funTiraAcentuação_0:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical + vbOKOnly)

L_funTiraAcentuação_1:

    End Function

    ''' <summary>
    ''' Keeps the rightmost parTamanho characters of a four-digit year. For example, 2024 gives
    ''' "2024", "024", "24" or "4" for sizes 4 to 1. Any other size leaves the result unassigned.
    ''' </summary>
    Private Function funTrataAno(ByVal parAno As Object, ByVal parTamanho As Object) As String
        If parTamanho = 4 Then
            funTrataAno = CStr(parAno)
        ElseIf parTamanho = 3 Then
            funTrataAno = Mid(CStr(parAno), 2, 3)
        ElseIf parTamanho = 2 Then
            funTrataAno = Mid(CStr(parAno), 3, 2)
        ElseIf parTamanho = 1 Then
            funTrataAno = Mid(CStr(parAno), 4, 1)
        End If
    End Function

    ''' <summary>
    ''' Numbers outside 1 to 12 leave the result unassigned.
    ''' </summary>
    Private Function funTrataMes(ByVal parMes As Object) As String
        If parMes = 1 Then
            funTrataMes = "Janeiro"
        ElseIf parMes = 2 Then
            funTrataMes = "Fevereiro"
        ElseIf parMes = 3 Then
            funTrataMes = "Março"
        ElseIf parMes = 4 Then
            funTrataMes = "Abril"
        ElseIf parMes = 5 Then
            funTrataMes = "Maio"
        ElseIf parMes = 6 Then
            funTrataMes = "Junho"
        ElseIf parMes = 7 Then
            funTrataMes = "Julho"
        ElseIf parMes = 8 Then
            funTrataMes = "Agosto"
        ElseIf parMes = 9 Then
            funTrataMes = "Setembro"
        ElseIf parMes = 10 Then
            funTrataMes = "Outubro"
        ElseIf parMes = 11 Then
            funTrataMes = "Novembro"
        ElseIf parMes = 12 Then
            funTrataMes = "Dezembro"
        End If
    End Function

    ''' <summary>
    ''' Returns the description linked to parCampo through the foreign key of field x, or a single
    ''' space when the key has no metadata row, a query fails, no row matches or the value is null.
    ''' </summary>
    Private Function funVerificaChaveEstrangeira(ByVal parCampo) As String
        Dim wTabela As DAORecordset
        Dim wTabela2 As DAORecordset
        Dim wParDePara$, wValorRetorno$
        Dim wValorRetorno2$
        Dim wcampo$, wAux$

        wParDePara = ""
        wcampo = ""
        wValorRetorno = ""
        wValorRetorno2 = ""
        wAux = ""

        glbSQL = "SELECT CampoBaseDados.* "
        glbSQL = glbSQL & "FROM CampoBaseDados "
        glbSQL = glbSQL & "WHERE CampoBaseDados.cdCampo = " & TabPosicaoCampo(x).nrChaveEstrangeira
        ' Key 0 matches no metadata row, so a field without a foreign key returns a space at once.
        glbSQL = glbSQL & " and  CampoBaseDados.cdCampo <> 0"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma, wTabela) Then
            funVerificaChaveEstrangeira = " "
            Exit Function
        ElseIf wTabela.EOF Then
            wTabela.Close()
            funVerificaChaveEstrangeira = " "
            Exit Function
        End If

        glbItemSelect = ""
        glbSQL = "Select " & Trim(wTabela!nmCampo.Value)
        glbSQL = glbSQL & " FROM " & Trim(wTabela!nmTabela.Value)
        ' Without dsCamposSql, the lookup filters on the field's own identifier. Alphanumeric
        ' fields (tpCampo "A") are compared as double-quoted strings.
        If IsNull(wTabela!dsCamposSql.Value) Or Trim(wTabela!dsCamposSql.Value) = "" Then
            glbSQL = glbSQL & " WHERE " & Trim(TabPosicaoCampo(x).dsIdentificacaoCampo)
            glbSQL = glbSQL & " = "
            If TabPosicaoCampo(x).tpCampo = "A" Then
                glbSQL = glbSQL & Chr(34) & parCampo & Chr(34)
            Else
                glbSQL = glbSQL & parCampo
            End If

            ' Rows of the lotacao table are also restricted to the selected employee's organogram.
            If LCase(wTabela!nmTabela.Value) = "lotacao" Then
                glbSQL = glbSQL & " and cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            End If
        Else
            ' Otherwise dsCamposSql lists target columns and dsArgumento, or the identifier when
            ' that is blank, lists matching source columns. Text up to the first dot is dropped
            ' from the source list first.
            wParDePara = Trim(wTabela!dsCamposSql.Value)

            wcampo = Trim(TabPosicaoCampo(x).dsArgumento)
            If Trim(wcampo) = "" Then
                wcampo = Trim(Mid(TabPosicaoCampo(x).dsIdentificacaoCampo, If(InStr(TabPosicaoCampo(x).dsIdentificacaoCampo, ".") > 0, InStr(TabPosicaoCampo(x).dsIdentificacaoCampo, ".") + 1, 1)))
            Else
                wcampo = Trim(Mid(TabPosicaoCampo(x).dsArgumento, If(InStr(TabPosicaoCampo(x).dsArgumento, ".") > 0, InStr(TabPosicaoCampo(x).dsArgumento, ".") + 1, 1)))
            End If
            wValorRetorno = ""
            wAux = " WHERE "

            ' Each pass sets glbItemSelect to a list, takes one item with supRetiraRetorno and
            ' stores glbItemSelect back as the rest of the list. This pairs the target and source
            ' columns in order until the target list is empty.
            While Trim(wParDePara) <> ""
                ' The " and " depends on the previous pass, so it is added before the new pair is
                ' read.
                If wValorRetorno <> "" Then
                    wAux = wAux & " and "
                End If
                glbItemSelect = wParDePara
                wValorRetorno = supRetiraRetorno()
                wParDePara = glbItemSelect
                glbItemSelect = Trim(wcampo)
                wValorRetorno2 = supRetiraRetorno()
                wcampo = glbItemSelect
                ' A table prefix on the source column is removed because snpSelecao fields are
                ' addressed by bare column name.
                If InStr(wValorRetorno2, ".") > 0 Then
                    wValorRetorno2 = Mid(wValorRetorno2, InStr(wValorRetorno2, ".") + 1)
                End If
                ' A null source value adds no condition, so that column does not filter the
                ' lookup.
                If Not IsNull(snpSelecao(wValorRetorno2).Value) Then
                    wAux = wAux & wValorRetorno & " = "
                    If TabPosicaoCampo(x).tpCampo = "A" Then
                        wAux = wAux & Chr(34) & snpSelecao(wValorRetorno2).Value & Chr(34)
                    Else
                        wAux = wAux & snpSelecao(wValorRetorno2).Value
                    End If
                End If
            End While
        End If
        ' In the first branch wAux stays empty and the query runs with its own WHERE. In the
        ' second branch it stays " WHERE " only if every source value was null, and then a space
        ' is returned without querying.
        If wAux <> " WHERE " Then
            glbSQL = glbSQL & wAux

            ' NmBanco "GP" sends the lookup to the company database; any other value uses the main
            ' database.
            If wTabela!NmBanco.Value = "GP" Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, wTabela2) Then
                    funVerificaChaveEstrangeira = " "
                    wTabela.Close()
                    Exit Function
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpDynaset, glbPlataforma, wTabela2) Then
                    funVerificaChaveEstrangeira = " "
                    wTabela.Close()
                    Exit Function
                End If
            End If
            If Not wTabela2.EOF Then
                ' Only the first returned row is read.
                funVerificaChaveEstrangeira = IIf(IsNull(wTabela2(Trim(wTabela!nmCampo.Value)).Value), " ", wTabela2(Trim(wTabela!nmCampo.Value)).Value)
            Else
                funVerificaChaveEstrangeira = " "
            End If
            wTabela2.Close()
        Else

            funVerificaChaveEstrangeira = " "
        End If
        wTabela.Close()
    End Function

    ''' <summary>
    ''' Returns a figure for the specific pay item of field x from snpVerbasEspec, or 0 when no row
    ''' has that item code or the field number is not one of those handled.
    ''' </summary>
    Private Function funVerificaVerbaEspecifica() As Decimal
        ' MoveFirst is only called when rows exist, so an empty recordset goes straight to the EOF
        ' test.
        If snpVerbasEspec.RecordCount > 0 Then
            snpVerbasEspec.MoveFirst()
        End If
        funVerificaVerbaEspecifica = 0

        While Not snpVerbasEspec.EOF
            ' The scan does not stop at a match, so if several rows share the item code, the last
            ' one decides the value.
            If snpVerbasEspec!cdVerba.Value = TabPosicaoCampo(x).cdVerbaEspecifica Then
                ' The field number picks the column. Numbers 124, 194 and 211 read vlMensal, 126
                ' reads QtMensal, 122 reads vlBaseCalculo and 121 reads vlComplemento.
                If TabPosicaoCampo(x).nrCampoBoletim = 124 Or TabPosicaoCampo(x).nrCampoBoletim = 194 Or TabPosicaoCampo(x).nrCampoBoletim = 211 Then
                    funVerificaVerbaEspecifica = CDec(snpVerbasEspec!vlMensal.Value)
                ElseIf TabPosicaoCampo(x).nrCampoBoletim = 126 Then
                    funVerificaVerbaEspecifica = CDec(snpVerbasEspec!QtMensal.Value)
                ElseIf TabPosicaoCampo(x).nrCampoBoletim = 122 Then
                    funVerificaVerbaEspecifica = CDec(snpVerbasEspec!vlBaseCalculo.Value)
                ElseIf TabPosicaoCampo(x).nrCampoBoletim = 121 Then
                    funVerificaVerbaEspecifica = CDec(snpVerbasEspec!vlComplemento.Value)
                End If
            End If
            snpVerbasEspec.MoveNext()
        End While
    End Function

End Class
