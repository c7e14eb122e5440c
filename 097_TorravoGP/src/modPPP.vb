' Helpers that turn text into unaccented uppercase ASCII and look up job-function and location
' data in the company database. Both lookups build a query in glbSQL, call supCreateRecordset,
' read the first row of the shared glbSnapShot and then close it. Numeric arguments are formatted
' with the invariant culture, so the SQL does not depend on the user's locale.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Module modPPP

    'Função para tirar acentuação de text
    Function TiraAcentuacao(ByVal pLinha)
        Dim i As Short
        Dim vLetra As String
        Dim vRetorno As String
        ''
        vLetra = ""
        vRetorno = ""
        ''
        For i = 1 To Len(pLinha)
            On Error GoTo TiraAcentuacao_Error
            On Error Resume Next
            vLetra = Mid(pLinha, i, 1)
            Select Case vLetra
                Case "á", "à", "â", "ä", "ã"
                    vLetra = "a"
                Case "Á", "À", "Â", "Ä", "Ã"
                    vLetra = "A"
                Case "é", "è", "ê", "ë"
                    vLetra = "e"
                Case "É", "È", "Ê", "Ë"
                    vLetra = "E"
                Case "í", "ì", "î", "ï"
                    vLetra = "i"
                Case "Í", "Ì", "Î", "Ï"
                    vLetra = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    vLetra = "o"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    vLetra = "O"
                Case "ú", "ù", "û", "ü"
                    vLetra = "u"
                Case "Ú", "Ù", "Û", "Ü"
                    vLetra = "U"
                Case "ý", "ÿ"
                    vLetra = "y"
                Case "Ý"
                    vLetra = "Y"
                Case "ç"
                    vLetra = "c"
                Case "Ç"
                    vLetra = "C"
                Case "ñ"
                    vLetra = "n"
                Case "Ñ"
                    vLetra = "N"
                Case "º"
                    vLetra = "o"
                Case "ª"
                    vLetra = "a"
                Case Else
                    ' Characters outside printable ASCII (codes 32 to 126) become a space; for
                    ' example, a tab (code 9) becomes " ".
                    If Asc(vLetra) > 31 And Asc(vLetra) < 127 Then
                    Else
                        vLetra = " "
                    End If
            End Select
            vRetorno = vRetorno & vLetra
        Next i
        ' Uppercasing comes after the mapping, so "ação" becomes "acao" and then "ACAO", and "º"
        ' ends up as "O".
        TiraAcentuacao = UCase(vRetorno)
        Exit Function
TiraAcentuacao_Error:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical)
        Exit Function
    End Function
    ''' <summary>
    ''' Under a pt-BR culture, 1234.5 would format as "1234,5", which SQL would misread; the
    ''' invariant culture gives "1234.5". CDec throws on non-numeric input, so callers check
    ''' IsNumeric first.
    ''' </summary>
    Private Function ValorNumericoSQL(ByVal pValor As Object) As String
        Return CDec(pValor).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
    Public glbSelecaoEPI() As typQualquer
    Public Function BuscacboFuncaoCargo(ByVal pCargo, ByVal PFuncao) As String

        ' The function returns Nothing when pCargo is not numeric or when the query fails.
        If Not IsNumeric(pCargo) Then Exit Function

        glbSQL = "Select * from CargoFuncao"

        glbSQL = glbSQL + " where cdCargo =" & ValorNumericoSQL(pCargo)
        ' The function code is compared as text inside double quotes.
        glbSQL = glbSQL + " and cdFuncao =" & Chr(34) & supDuplicaAspas(PFuncao) & Chr(34)

        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            ' Only the first row is used, and the result is "group@code"; for example, group 3 and
            ' code 5 give "3@5".
            BuscacboFuncaoCargo = glbSnapShot("CdGrupoCboFuncao").Value & "@" & glbSnapShot("CdCboFuncao").Value
        End If

        glbSnapShot.Close()

    End Function
    Public glbExamesComp As SULibrary.clsContainer

    'Buscar Nome de Lotação
    Public Function LeituraLotacaoLocal(ByVal PLocal As Object, dadosSelecaoFuncionario As Seleciona) As String
        ' Starting with "" means that any early exit returns an empty string, not Nothing.
        LeituraLotacaoLocal = ""
        ' Both the organogram and the local must be numeric before the query is built.
        If Not IsNumeric(dadosSelecaoFuncionario.cdOrganograma) OrElse Not IsNumeric(PLocal) Then Exit Function
        glbSQL = "Select nmLotacao from Lotacao where CdOrganograma = " & ValorNumericoSQL(dadosSelecaoFuncionario.cdOrganograma) & " and cdLocal = " & ValorNumericoSQL(PLocal)

        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            LeituraLotacaoLocal = glbSnapShot("nmLotacao").Value
        End If

        glbSnapShot.Close()
    End Function

End Module
